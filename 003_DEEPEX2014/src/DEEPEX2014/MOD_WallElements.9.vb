' Builds report and plot data for wall elements across excavation stages, using per-stage arrays
' (IsActive, WallProperty, results, shear-check flags) and the Wall section array that
' WallProperty indexes. GenerateResultsTable turns one stage's node results into a string grid:
' labels and units go in the first two columns and each node gets its own column.
' ReturnWallElementArraysWithShearR uses ExamineIfShearRchecked to pick the elements of one wall
' with an active shear-reinforcement stage, and PassShearReinforcementToTable writes such an
' element's checks into one table row. Return_CriticalMomentLine folds moments and capacities over
' elements and stages into a running extreme held by the caller. Where values are reported per
' unit width, they are divided by the section's S.
Imports System.Data.SqlTypes
Imports System.Drawing
Imports Clipper2Lib
Imports DeepEx
Imports Newtonsoft.Json
Imports MathNet.Numerics.IntegralTransforms.Algorithms
Imports DeepEx.DeepEx

Namespace DEEPEX2014
Partial Module MOD_WallElements

    Partial Public Class WallElement


        '//ALL INFORMATION FOR STAGES

        'LENGTHS
        'END FORCES
        'capacities
        'hoop force

        '#########################################################################
        '########## variables for envelopes (maximum action effects)
        '//ELEMENT ENVELOPES for each element/stage

        '//variables used in wall enevelopes

        'shear reinforcement


        Public Sub GenerateResultsTable(ByVal MyWW As WallElement,
                                        ByVal MyN As Integer,
                                        ByRef TableS(,) As String,
                                        ByRef MyInfo As ProjectInformation,
                                        ByVal ReportPerUlB As Boolean,
                                        ByVal IncludeLocalEnvelopeB As Boolean,
                                        ByVal IncludeGlobalEnvelope As Boolean,
                                        ByRef WSEC() As Wall,
                                        ByVal IncludeHoopB As Boolean)

            Dim I As Integer
            Dim J As Integer
            Dim MAXR As Integer = 12
            Dim C As Integer
            Dim R As Integer
            Dim S As String
            Dim DivF As Double = 1
            Dim UnitUlF As String = MyInfo.UnitL
            Dim UnitF As String = MyInfo.UnitF
            Dim ElX As Integer
            Dim MaxC As Integer
            ' MaxC is the last index of MyWW.EL, and each EL entry becomes one node column. An
            ' empty EL gives an upper bound of -1, and then only the label columns are filled.
            MaxC = MyWW.EL.GetUpperBound(0)

            ' For per-unit-width output, results are divided by S of the section used at stage
            ' MyN, and the unit labels gain a per-length suffix. For example, UnitL "m" and UnitF
            ' "kN" give a moment suffix "/m" and a force label "kN/m".
            If ReportPerUlB = True Then 'normalize S, Rv.D for Unit width
                DivF = WSEC(MyWW.WallProperty(MyN)).S
                UnitUlF = "/" & UnitUlF
                UnitF = UnitF & "/" & MyInfo.UnitL
            Else
                ' Without normalisation DivF stays 1, moment labels show only the moment unit, and
                ' UnitF keeps the plain force unit.
                UnitUlF = ""
            End If

            '# of rows : C
            C = 9
            ' The base count of 9 covers MI, MJ, VI, VJ, Mcap L, Mcap R, VcapL, VcapR and N. Each
            ' envelope option adds four rows and the hoop option adds two, so C ranges from 9 to
            ' 19.
            If IncludeLocalEnvelopeB = True Then
                C += 1 'menv by combo
                C += 1 'menv by Geometry
                C += 1 'venv by combo
                C += 1 'venv by geometry
            End If

            If IncludeGlobalEnvelope = True Then
                C += 1 'menv global
                C += 1 'menv by geometry
                C += 1 'venv global
                C += 1 'venv by geometry
            End If

            If IncludeHoopB = True Then
                C += 2
            End If

            ' Quantities fill rows 3 to C+2, after the two header rows 1 and 2. The largest case,
            ' C=19, gives 21, so the cap of 30 is not reached by these options.
            MAXR = C + 2
            MAXR = Math.Min(MAXR, 30)

            '# of columns : R
            R = Int(MaxC) + 2

            ' ReDim discards whatever TableS held before. The first index selects the quantity
            ' (row 0 is left Nothing), and the second selects the column: 0 is the label, 1 is the
            ' unit, and nodes start at 2, which leaves one spare column at MaxC+2.
            ReDim TableS(MAXR, R)
            '___fill in headers

            TableS(1, 0) = "Wall"
            TableS(2, 0) = "EL"
            TableS(1, 1) = "Node"

            ' UnitSystem 1 uses fixed imperial labels, and 2 or more takes units from MyInfo. Any
            ' other value leaves these label cells as Nothing, and the same holds for the Select
            ' blocks below.
            Select Case MyInfo.UnitSystem
                Case 1
                    TableS(2, 1) = "(ft)"
                Case Is >= 2
                    TableS(2, 1) = "(" & MyInfo.UnitL & ")"
            End Select
            ' If an exception occurs here, the header cells not yet written stay empty, but the
            ' data loop below still runs.
            Try

                ' Header rows are written in exactly the order the data loop fills them. Adding,
                ' removing or reordering a quantity needs both places changed, or values land
                ' beside the wrong labels.
                C = 3 'initial row for M
                Select Case MyInfo.UnitSystem
                    Case 1
                        S = "MI"
                        TableS(C, 0) = S
                        TableS(C, 1) = "k-ft" & UnitUlF
                        C = C + 1
                    Case Is >= 2
                        S = "MI"
                        TableS(C, 0) = S
                        TableS(C, 1) = MyInfo.UnitM & UnitUlF
                        C = C + 1
                End Select

                Select Case MyInfo.UnitSystem
                    Case 1
                        S = "MJ"
                        TableS(C, 0) = S
                        TableS(C, 1) = "k-ft" & UnitUlF
                        C = C + 1
                    Case Is >= 2
                        S = "MJ"
                        TableS(C, 0) = S
                        TableS(C, 1) = MyInfo.UnitM & UnitUlF
                        C = C + 1
                End Select


                ' Both unit branches produce the same shear label, because UnitF already carries
                ' any per-length suffix.
                Select Case MyInfo.UnitSystem
                    Case 1
                        S = "VI"
                        TableS(C, 0) = S
                        TableS(C, 1) = "(" & UnitF & ")"
                        C = C + 1
                    Case Is >= 2
                        S = "VI"
                        TableS(C, 0) = S
                        TableS(C, 1) = "(" & UnitF & ")"
                        C = C + 1
                End Select

                Select Case MyInfo.UnitSystem
                    Case 1
                        S = "VJ"
                        TableS(C, 0) = S
                        TableS(C, 1) = "(" & UnitF & ")"
                        C = C + 1
                    Case Is >= 2
                        S = "VJ"
                        TableS(C, 0) = S
                        TableS(C, 1) = "(" & UnitF & ")"
                        C = C + 1
                End Select

                Select Case MyInfo.UnitSystem
                    Case 1
                        S = "Mcap L"
                        TableS(C, 0) = S
                        TableS(C, 1) = "k-ft" & UnitUlF
                        C = C + 1
                        S = "Mcap R"
                        TableS(C, 0) = S
                        TableS(C, 1) = "k-ft" & UnitUlF
                        C = C + 1
                    Case Is >= 2
                        S = "Mcap L"
                        TableS(C, 0) = S
                        TableS(C, 1) = MyInfo.UnitM & UnitUlF
                        C = C + 1
                        S = "Mcap R"
                        TableS(C, 0) = S
                        TableS(C, 1) = MyInfo.UnitM & UnitUlF
                        C = C + 1
                End Select
                Select Case MyInfo.UnitSystem
                    Case 1
                        S = "VcapL"
                        TableS(C, 0) = S
                        TableS(C, 1) = "(" & UnitF & ")"
                        C = C + 1
                        S = "VcapR"
                        TableS(C, 0) = S
                        TableS(C, 1) = "(" & UnitF & ")"
                        C = C + 1
                    Case Is >= 2
                        S = "VcapL"
                        TableS(C, 0) = S
                        TableS(C, 1) = "(" & UnitF & ")"
                        C = C + 1
                        S = "VcapR"
                        TableS(C, 0) = S
                        TableS(C, 1) = "(" & UnitF & ")"
                        C = C + 1
                End Select

                ' The axial row is labelled N and is filled from P in the data loop.
                TableS(C, 0) = "N"
                TableS(C, 1) = "(" & UnitF & ")"
                C = C + 1

                ' Envelope rows use the unit without the parentheses that the earlier shear rows
                ' have.
                If IncludeLocalEnvelopeB = True Then
                    S = "Menv(-)"
                    TableS(C, 0) = S
                    TableS(C, 1) = MyInfo.UnitM & UnitUlF
                    C = C + 1

                    S = "Menv(+)"
                    TableS(C, 0) = S
                    TableS(C, 1) = MyInfo.UnitM & UnitUlF
                    C = C + 1

                    S = "Venv(-)"
                    TableS(C, 0) = S
                    TableS(C, 1) = UnitF
                    C = C + 1

                    S = "Venv(+)"
                    TableS(C, 0) = S
                    TableS(C, 1) = UnitF
                    C = C + 1
                End If

                If IncludeGlobalEnvelope = True Then
                    S = "MenvGlobal(-)"
                    TableS(C, 0) = S
                    TableS(C, 1) = MyInfo.UnitM & UnitUlF
                    C = C + 1

                    S = "MenvGlobal(+)"
                    TableS(C, 0) = S
                    TableS(C, 1) = MyInfo.UnitM & UnitUlF
                    C = C + 1

                    S = "VenvGlobal(-)"
                    TableS(C, 0) = S
                    TableS(C, 1) = UnitF
                    C = C + 1

                    S = "VenvGlobal(+)"
                    TableS(C, 0) = S
                    TableS(C, 1) = UnitF
                    C = C + 1
                End If

                ' Hoop labels use the raw force-per-length units, not the per-width variants,
                ' because hoop values are not divided by DivF below.
                If IncludeHoopB = True Then
                    S = "HoopMax (+tension)"
                    TableS(C, 0) = S
                    TableS(C, 1) = MyInfo.UnitF & "/" & MyInfo.UnitL
                    C = C + 1

                    S = "HoopMin (-compress)"
                    TableS(C, 0) = S
                    TableS(C, 1) = MyInfo.UnitF & "/" & MyInfo.UnitL
                    C = C + 1

                End If

                MAXR = C - 1

            Catch ex As Exception

            End Try

            ' R is reused as the column cursor, starting at the first node column, 2.
            R = 2
            '___fill the data
            For ElX = 0 To MaxC
                Try
                    ' Row 1 gets the node index and row 2 gets the node position EL rounded to 2
                    ' decimals.
                    TableS(1, R) = ElX
                Catch ex As Exception
                    TableS(1, R) = "N/A"
                End Try
                Try
                    TableS(2, R) = Math.Round(MyWW.EL(ElX), 2)
                Catch ex As Exception
                    TableS(2, R) = "N/A"
                End Try

                'MI
                C = 3
                Try
                    ' Moments are shown with their sign flipped; shears VI and VJ keep their sign.
                    ' Each value is divided by DivF and rounded to 2 places, so MI = 120 with DivF
                    ' = 2 shows -60. Any exception while reading a value writes "N/C" into that
                    ' cell instead.
                    TableS(C, R) = Math.Round(-(MyWW.MI(ElX, MyN)) / DivF, 2)
                Catch ex As Exception
                    TableS(C, R) = "N/C"
                End Try
                C = C + 1

                'MJ
                Try
                    TableS(C, R) = Math.Round(-MyWW.MJ(ElX, MyN) / DivF, 2)
                Catch ex As Exception
                    TableS(C, R) = "N/C"
                End Try
                C = C + 1

                Try
                    TableS(C, R) = Math.Round(+(MyWW.VI(ElX, MyN)) / DivF, 2)
                Catch ex As Exception
                    TableS(C, R) = "N/C"
                End Try
                C = C + 1

                Try
                    TableS(C, R) = Math.Round((MyWW.VJ(ElX, MyN)) / DivF, 2)
                Catch ex As Exception
                    TableS(C, R) = "N/C"
                End Try
                C = C + 1

                'capacity
                S = "Mcap L"
                ' Capacities are written without a sign change, using the same DivF.
                Try
                    TableS(C, R) = Math.Round((MyWW.MultL(ElX, MyN)) / DivF, 2)
                Catch ex As Exception
                    TableS(C, R) = "N/C"
                End Try
                C = C + 1

                Try
                    TableS(C, R) = Math.Round((MyWW.MultR(ElX, MyN)) / DivF, 2)
                Catch ex As Exception
                    TableS(C, R) = "N/C"
                End Try
                C = C + 1

                Try
                    TableS(C, R) = Math.Round((MyWW.VultL(ElX, MyN)) / DivF, 2)
                Catch ex As Exception
                    TableS(C, R) = "N/C"
                End Try
                C = C + 1

                Try
                    TableS(C, R) = Math.Round((MyWW.VultR(ElX, MyN)) / DivF, 2)
                Catch ex As Exception
                    TableS(C, R) = "N/C"
                End Try
                C = C + 1

                Try
                    ' The axial value P of stage MyN fills the "N" row.
                    TableS(C, R) = Math.Round(MyWW.P(ElX, MyN) / DivF, 2)
                Catch ex As Exception
                    TableS(C, R) = "N/C"
                End Try
                C = C + 1


                If IncludeLocalEnvelopeB = True Then

                    Try
                        ' The "Menv(-)" row shows the negated MenvP and the "Menv(+)" row shows
                        ' MenvN unchanged, for each node.
                        TableS(C, R) = Math.Round((-MyWW.MenvP(ElX)) / DivF, 2)
                    Catch ex As Exception
                        TableS(C, R) = "N/C"
                    End Try
                    C = C + 1

                    Try
                        TableS(C, R) = Math.Round((MyWW.MenvN(ElX)) / DivF, 2)
                    Catch ex As Exception
                        TableS(C, R) = "N/C"
                    End Try
                    C = C + 1

                    Try
                        ' The negative shear envelope takes the smaller of the I-end and J-end
                        ' values, so VIenvN = -5 and VJenvN = -8 give -8. The positive row below
                        ' takes the larger of the two positive values.
                        TableS(C, R) = Math.Round(Math.Min(MyWW.VIenvN(ElX), MyWW.VJenvN(ElX)) / DivF, 2)
                    Catch ex As Exception
                        TableS(C, R) = "N/C"
                    End Try
                    C = C + 1

                    Try
                        TableS(C, R) = Math.Round(Math.Max(MyWW.VIenvP(ElX), MyWW.VJenvP(ElX)) / DivF, 2)
                    Catch ex As Exception
                        TableS(C, R) = "N/C"
                    End Try
                    C = C + 1

                End If

                If IncludeGlobalEnvelope = True Then
                    Try
                        ' Global envelopes follow the same sign and min/max pattern as the local
                        ' envelopes above.
                        TableS(C, R) = Math.Round(-(MyWW.MenvPglobal(ElX)) / DivF, 2)
                    Catch ex As Exception
                        TableS(C, R) = "N/C"
                    End Try
                    C = C + 1

                    Try
                        TableS(C, R) = Math.Round((MyWW.MenvNglobal(ElX)) / DivF, 2)
                    Catch ex As Exception
                        TableS(C, R) = "N/C"
                    End Try
                    C = C + 1

                    Try
                        TableS(C, R) = Math.Round(Math.Min(MyWW.VIenvGlobalN(ElX), MyWW.VJenvGlobalN(ElX)) / DivF, 2)
                    Catch ex As Exception
                        TableS(C, R) = "N/C"
                    End Try
                    C = C + 1

                    Try
                        TableS(C, R) = Math.Round(Math.Max(MyWW.VIenvGlobalP(ElX), MyWW.VJenvGlobalP(ElX)) / DivF, 2)
                    Catch ex As Exception
                        TableS(C, R) = "N/C"
                    End Try
                    C = C + 1
                End If

                If IncludeHoopB = True Then

                    ' Hoop values are rounded to MyInfo.RoundF and not divided by DivF. They have
                    ' no Try, so an exception here leaves this method and goes to the caller.
                    TableS(C, R) = Math.Round(MyWW.HoopMax(ElX), MyInfo.RoundF)
                    C = C + 1

                    TableS(C, R) = Math.Round(MyWW.HoopMin(ElX), MyInfo.RoundF)
                    C = C + 1

                End If

                ' Moves on to the next node column.
                R = R + 1   'add a new row
            Next ElX

        End Sub 'GenerateResultsTable

        ''' <summary>
        ''' Appends to iWEL, in ascending order, the list position of each element whose WallIndex
        ''' equals Windex and which has at least one active stage with shear reinforcement checked.
        ''' </summary>
        Public Sub ReturnWallElementArraysWithShearR(ByRef WEL As List(Of WallElement),
                                                             ByRef Windex As Integer,
                                                             ByRef iWEL() As Integer)

            'This sub examines if the WE(i) has any active elements with shear reinforcement parameters.
            'return iweL as the array of indices for elements that qualify

            '===========INPUTS
            'ByRef WEL as list(of Wallelement)  .. list of Wall elements one for each defined WALL(windex*)
            'ByRef Windex as integer    .. index of selected wall for the plot
            'ByRef iWEL() as integer       .. array of indices to be returned, corresponding to windex
            'DIMENSIONS:      iWEL(irow), Where irow is expanded here

            Dim I As Integer
            Dim J As Integer
            Dim A As Boolean
            Dim irow As Integer

            J = (WEL.Count - 1)
            ' irow starts at -1 so that the first match is stored at index 0. If nothing matches,
            ' iWEL is not resized and keeps whatever the caller passed in.
            irow = -1
            For I = 0 To J 'for all wall Elements I of the Wall 
                If WEL(I).WallIndex = Windex Then
                    'check if this wall has ATLEAst ONE element that has shear reinforcement checked as true
                    A = WEL(I).ExamineIfShearRchecked
                    If A = True Then
                        irow = irow + 1
                        ' ReDim Preserve grows the array by one slot per match and keeps the
                        ' earlier indices.
                        ReDim Preserve iWEL(irow)
                        iWEL(irow) = I
                        '.....next shearelement
                    End If
                End If
            Next I
        End Sub 'ReturnWallElementArraysWithShearR


        ''' <summary>
        ''' Returns True as soon as any stage is both active and has shear reinforcement checked,
        ''' and False otherwise. The loop runs over IsActive's bounds, so
        ''' Shear_ReinforcementIsChecked must have at least that many entries.
        ''' </summary>
        Public Function ExamineIfShearRchecked() As Boolean

            Dim K As Integer
            Dim L As Integer
            Dim N As Boolean

            N = False
            L = IsActive.GetUpperBound(0)
            For K = 0 To L
                ' VB's And evaluates both operands, so both arrays are indexed on every stage.
                If Shear_ReinforcementIsChecked(K) = True And IsActive(K) = True Then
                    N = True
                    Exit For
                End If
            Next K
            ExamineIfShearRchecked = N

        End Function 'ExamineIfShearRchecked
        ''' <summary>
        ''' Writes one row iX of S with columns 0 to 10. Every active stage with shear reinforcement
        ''' checked writes into the same row, so a later stage overwrites the columns it reaches.
        ''' Column 0 is the label, 1 "Examined.", 2 to 5 the spacing status, Sv, max spacing and min
        ''' spacing, 6 the minimum area, 7 the provided area, 8 the area status, and 9 and 10 the
        ''' min-size status and values.
        ''' </summary>
        Public Sub PassShearReinforcementToTable(ByRef S(,) As String,
                                                ByRef MyW As WallElement,
                                                ByRef iX As Integer,
                               ByVal WSEC() As Wall,
                                                ByVal iW As Integer)
            '-------------------------------------------------
            '      this sub passes reshultsfor shear reinforcement stored in every shaerElem
            '      into a given table 
            '--------------------------------------------------
            '  INPUTS:
            ' S(xrows, ycolumns)   ..   THE main table to be returned
            ' MyW As WallElement   ..   data structure that holds reinforcement information
            ' iX As Integer        ..   row index of the Table S
            ' WSEC() As Wall       ..   wall sections of the models
            ' iW As Integer        ..   index of the Wall to be printed in the table      

            '.........................................
            'LOCAL
            Dim S1 As String 'string for spacing
            Dim S2 As String
            Dim S3 As String
            Dim S4 As String
            Dim A As Boolean
            Dim B As Boolean
            Dim C As Boolean
            Dim X As Double
            Dim ElX As Integer
            Dim ElXstageMax As Integer
            Dim JX As Integer
            Dim ElXstageMin As Integer

            ' A and B turn False at the first failing spacing or min-size stage and stay False for
            ' the rest of the loop. X keeps the largest non-negative code minimum area seen so
            ' far.
            A = True
            B = True
            C = True
            X = -1

            ElXstageMax = -1

            '######################################################################
            '......................initiate empty   boxes
            For JX = 0 To 10
                ' Each of the 11 columns starts as "N/A", so any column that no stage reaches
                ' keeps that text.
                S(iX, JX) = "N/A"
            Next JX
            For ElX = 0 To MyW.IsActive.GetUpperBound(0)  ' for each stage ElX
                If MyW.IsActive(ElX) = False Then Continue For
                If MyW.Shear_ReinforcementIsChecked(ElX) = False Then Continue For

                JX = 0
                ' Column 0 ends up naming the last qualifying stage.
                S(iX, 0) = "Element " & iW & ", concrete, stage " & ElX

                '----write if less than the maximal allowable
                JX = JX + 1
                S1 = "Examined."
                S(iX, JX) = S1

                If MyW.Shear_MeetsSpacing(ElX) = True Then
                    S1 = "OK: Code requirements satisfied"
                    ElXstageMax = ElXstageMax + 1
                Else
                    S1 = "Warning: Code req. not satisfied"
                    A = False
                End If

                ' ElXstageMax starts at -1 and counts the stages that pass spacing. Details are
                ' written for the first passing stage and, once any stage fails, for every later
                ' stage, because A never returns to True. Otherwise the four detail columns are
                ' skipped and keep what an earlier stage wrote.
                If ElXstageMax <= 0 Or A = False Then
                    ' S4 is Sv of the first diaphragm of the section used at this stage, and S2
                    ' and S3 are the allowed maximum and minimum spacings, each rounded to 3
                    ' places and stored as text.
                    S4 = Math.Round(WSEC(MyW.WallProperty(ElX)).Diaphragm(0).Sv, 3)
                    S2 = Math.Round(MyW.Shear_MaxSpaceV(ElX), 3)
                    S3 = Math.Round(MyW.Shear_MinSpaceV(ElX), 3)

                    JX = JX + 1
                    S(iX, JX) = S1
                    JX = JX + 1
                    S(iX, JX) = S4
                    JX = JX + 1
                    S(iX, JX) = S2
                    JX = JX + 1
                    S(iX, JX) = S3
                Else
                    ' Skipping four columns keeps the area and size columns at fixed positions
                    ' even when the spacing details are not rewritten.
                    JX = JX + 4
                End If

                'write min shear reinf requirements
                JX = JX + 1
                If MyW.Shear_MinShearAreaCode(ElX) >= 0 Then
                    ' The minimum area shown is a running maximum over the stages processed so
                    ' far. If stage 0 has 0.2 and stage 1 has 0.15, column 6 shows 0.2 both times.
                    ' X starts at -1, so the "N/A" text appears until some stage has a
                    ' non-negative value.
                    X = Math.Max(X, MyW.Shear_MinShearAreaCode(ElX))
                End If
                If X >= 0 Then
                    S1 = Math.Round(X, 5)
                Else
                    S1 = "Min Shear Reinforcement N/A"
                End If
                S(iX, JX) = S1

                JX = JX + 1
                ' A negative provided area is shown as "N/A".
                If MyW.Shear_ShearAreaProvided(ElX) >= 0 Then
                    S1 = Math.Round(MyW.Shear_ShearAreaProvided(ElX), 5)
                Else
                    S1 = "N/A"
                End If
                S(iX, JX) = S1

                JX = JX + 1
                If MyW.Shear_MinShearAreaCode(ElX) >= 0 Then
                    ' The area check reports OK only when Shear_MeetsMinArea equals -1. When no
                    ' code minimum applies, the column shows the N/A text whatever that flag
                    ' holds.
                    If MyW.Shear_MeetsMinArea(ElX) = -1 Then
                        S1 = "OK: Min code shear reinf. met"
                    Else
                        S1 = "Warning: Min code shear reinforcement not met"
                    End If
                Else 'n/a
                    S1 = "Min Shear Reinforcement N/A"
                End If
                S(iX, JX) = S1

                '---write the min length criteria
                If MyW.Shear_MinSize(ElX) >= 0 Then
                    'write the actual values
                    S3 = Math.Round(WSEC(MyW.WallProperty(ElX)).Diaphragm(0).Rv.D, 5) & "/ " & Math.Round(MyW.Shear_MinSize(ElX), 5)
                    ' Column 10 shows the section's Rv.D next to the required minimum size, as
                    ' "value/ minimum".
                    If MyW.Shear_MeetsMinSize(ElX) = True Then
                        S2 = "OK: Meets min size req."
                    Else
                        S2 = "Warning: Does not meet min size req."
                        B = False
                    End If
                    ElXstageMin = ElXstageMin + 1
                Else
                    S2 = "Check not required or N/A"
                    S3 = "Check not required or N/A"
                End If

                ' The two min-size columns are written while ElXstageMin, which starts at 0, is
                ' still 0, or once B is False. The counter rises by one for each stage where the
                ' min-size check applies, before this test is made.
                If ElXstageMin <= 0 Or B = False Then
                    JX = JX + 1
                    S(iX, JX) = S2
                    JX = JX + 1
                    S(iX, JX) = S3
                End If

            Next ElX
        End Sub 'PassShearReinforcementToTable


        ''' <summary>
        ''' Widens MyVAL in place, so the caller must seed it. ValueType -1 takes the minimum, 0 the
        ''' largest magnitude and 1 the maximum. Any other ValueType leaves MyVAL unchanged.
        ''' </summary>
        Public Sub Return_CriticalMomentLine(ByRef MyVAL As Double,
                                                             ByRef W As List(Of WallElement),
                                                             ByRef MyN As Integer, '//MyN=VAR ZerI
                                                             ByRef OptionAllStagesB As Boolean,
                                                             ByRef Windex As Integer,
                                                             ByRef ValueType As Integer, '//0=B, -1 L, 1=R
                                                             ByRef OptionShow_Envelopes As Boolean,
                                                             ByRef Option_ShowGlobalEnvelopes As Boolean,
                                                             ByRef Option_ShowCapacity As Boolean,
                                                             ByRef OptionActualValues As Boolean,
                                                             ByRef WallSections() As Wall)

            Dim I As Integer 'index of Wele for the selected wall
            Dim J As Integer ' i an j are used as Wele, and Zele indexes

            Dim StartStage As Integer
            Dim FinishStage As Integer

            ' By default only stage MyN is scanned. With all stages selected, the range runs to
            ' the last stage index of W(0), which is used for every element, so W must then be
            ' non-empty.
            StartStage = MyN
            FinishStage = MyN

            'change this for varx to show columns for all stages
            If OptionAllStagesB = True Then StartStage = 0 : FinishStage = W(0).IsActive.GetUpperBound(0)

            Dim DivF As Double

            Select Case ValueType 'this is the same case as in VR_Max_Vcore
                Case -1 '//for L -> SHOW MINIMUM
                    For I = 0 To W.Count - 1
                        If W(I).WallIndex = Windex Then 'if this MyW(i) belongs to the selected wall section
                            For J = StartStage To FinishStage '   for each stage nox
                                If W(I).IsActive(J) = True Then
                                    ' DivF comes from the section of this element at this stage.
                                    ' With OptionActualValues it is forced to 1, so with S = 2 a
                                    ' stage minimum of -300 is compared as -150, and otherwise as
                                    ' -300.
                                    DivF = WallSections(W(I).WallProperty(J)).S
                                    If OptionActualValues = True Then DivF = 1

                                    ' MmaxN and MmaxNglobal are single values per element, not per
                                    ' stage, but each active stage divides them by that stage's
                                    ' DivF.
                                    MyVAL = Math.Min((W(I).MminST(J)) / DivF, MyVAL)

                                    If OptionShow_Envelopes = True Then
                                        MyVAL = Math.Min(MyVAL, W(I).MmaxN / DivF)
                                    End If
                                    If Option_ShowGlobalEnvelopes = True Then
                                        MyVAL = Math.Min(MyVAL, W(I).MmaxNglobal / DivF)
                                    End If
                                    If Option_ShowCapacity = True Then
                                        ' On the minimum side the right capacity at index 0 is
                                        ' negated, so it competes with negative moments.
                                        MyVAL = Math.Min(MyVAL, -W(I).MultR(0, J) / DivF)
                                    End If
                                End If
                            Next J
                        End If
                    Next I 'for all wall Elements I of the Wall 
                Case 0 '//for B -> SHOW MAX of ABSOLUTE value MAX(ABS(EK))
                    For I = 0 To W.Count - 1
                        If W(I).WallIndex = Windex Then 'if this MyW(i) belongs to the selected wall section
                            For J = StartStage To FinishStage '   for each stage nox
                                If W(I).IsActive(J) = True Then
                                    DivF = WallSections(W(I).WallProperty(J)).S
                                    If OptionActualValues = True Then DivF = 1

                                    ' This case compares absolute stage moments and MmaxN, while
                                    ' MmaxP, MmaxPglobal and the capacities enter without Abs.
                                    MyVAL = Math.Max(Math.Abs(W(I).MminST(J)) / DivF, MyVAL)
                                    MyVAL = Math.Max(Math.Abs(W(I).MmaxST(J)) / DivF, MyVAL)

                                    If OptionShow_Envelopes = True Then
                                        MyVAL = Math.Max(MyVAL, W(I).MmaxP / DivF)

                                        MyVAL = Math.Max(MyVAL, Math.Abs(W(I).MmaxN) / DivF)
                                    End If

                                    If Option_ShowGlobalEnvelopes = True Then
                                        MyVAL = Math.Max(MyVAL, W(I).MmaxPglobal / DivF)

                                        MyVAL = Math.Max(MyVAL, Math.Abs(W(I).MmaxNglobal) / DivF)
                                    End If

                                    If Option_ShowCapacity = True Then
                                        MyVAL = Math.Max(MyVAL, W(I).MultR(0, J) / DivF)
                                        MyVAL = Math.Max(MyVAL, W(I).MultL(0, J) / DivF)
                                    End If

                                End If
                            Next J
                        End If
                    Next I 'for all wall Elements I of the Wall 
                Case 1 '//for R -> SHOW MAXIMUM
                    For I = 0 To W.Count - 1
                        If W(I).WallIndex = Windex Then 'if this MyW(i) belongs to the selected wall section
                            For J = StartStage To FinishStage '   for each stage nox
                                If W(I).IsActive(J) = True Then
                                    DivF = WallSections(W(I).WallProperty(J)).S
                                    If OptionActualValues = True Then DivF = 1

                                    ' On the maximum side only positive-side quantities are
                                    ' considered: MmaxST, MmaxP, MmaxPglobal and the left capacity
                                    ' at index 0.
                                    MyVAL = Math.Max((W(I).MmaxST(J)) / DivF, MyVAL)
                                    If OptionShow_Envelopes = True Then
                                        MyVAL = Math.Max(MyVAL, W(I).MmaxP / DivF)
                                    End If
                                    If Option_ShowGlobalEnvelopes = True Then
                                        MyVAL = Math.Max(MyVAL, (W(I).MmaxPglobal) / DivF)
                                    End If
                                    If Option_ShowCapacity = True Then
                                        MyVAL = Math.Max(MyVAL, W(I).MultL(0, J) / DivF)
                                    End If

                                End If
                            Next J
                        End If

                    Next I 'for all wall Elements I of the Wall 
                Case Else

            End Select '//valuetype

        End Sub

    End Class 'class Wallelement

End Module
End Namespace
