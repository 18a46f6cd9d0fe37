' Writes a whole project, including soils, borings, supports, reports, costs, design sections,
' buildings, 3D data and attached XML blocks, as text lines to the already-open file number nFILE.
' The text is built up in S and flushed with PrintLine at set points, and S is reset to an empty
' string after each flush. Fields on one line are joined with "~", and most lists are preceded by
' their upper bound, so -1 means empty. Each optional block is written only when InputVersion
' reaches its threshold, so a reader must apply the same thresholds in the same order to stay
' aligned with the file. Some design-section members are changed while they are being saved.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_DesignSections
    ''' <summary>
    ''' Returns the unflushed remainder of S. That is an empty string when the save finishes, or the
    ''' error text when a design section fails. nFILE must already be open for sequential output.
    ''' ResultsExistB, ResultsFileString and TimeSavedS are written together on one line near the
    ''' end. MapImageFileName is written into the map block and also used as the path where the map
    ''' image is saved. DS must have at least one element, because DS(0) supplies the unit system
    ''' and team data before the per-section loop.
    ''' </summary>
    Function GetMyInputToText_V8(ByVal InputVersion As Double, ByRef DS() As DesignSection, ByRef GI As ProjectInformation, ByVal ResultsExistB As Boolean, ByRef ResultsFileString As String, ByRef TimeSavedS As String, ByRef nFILE As Integer, ByRef MapImageFileName As String, ByRef P3 As Project3D_Deep) As String
        Dim j, j2, J3, ii As Integer
        Dim i As Integer
        Dim S As String
        Dim SC As String
        Dim SS As String
        SS = ""
        SC = ""
        Dim cDelim As String
        cDelim = "~"

        ' The version goes on the first line, ahead of everything else, because it is the value
        ' every later If compares against to choose which blocks exist.
        S = CStr(InputVersion) & vbCrLf
        Call ProjectInfoToString(S, GI, cDelim)

        '++++++++  WRITE GENERAL SOIL DATA
        j = P3.Soils.Count - 1
        ' The value written is an upper bound, not a count. With 3 soils it writes "2", and the
        ' reader must add 1.
        S = S & CStr(j) & vbCrLf
        For i = 0 To j
            Call SoilToString(S, P3.Soils(i), cDelim, InputVersion)
        Next
        ' This line holds two flags joined by the delimiter, for example "True~False", and only
        ' exists in files at version 6.13 or later.
        If (InputVersion >= 6.13) Then
            S = S & CStr(Auto_SoilKP) & cDelim & CStr(Auto_SoilKP_Caquot) & vbCrLf
        End If

        ' Unlike the other lists, borings are written as a true count and iterated from 1. Boring
        ' data is therefore indexed from 1, and a count of 0 writes no boring records.
        S = S & CStr(Nborings) & vbCrLf
        For j = 1 To Nborings
            ' The soil collection is passed along so each boring can refer to the soils already
            ' written above.
            P3.Borings(j).BoringToString(S, cDelim, InputVersion, P3.Soils)
        Next
        Try
            ' If Tiebacks is Nothing, GetUpperBound throws, and the catch turns that into an upper
            ' bound of -1, which means no records follow.
            j = P3.Tiebacks.GetUpperBound(0)
        Catch ex As Exception
            j = -1
        End Try
        S = S & CStr(j) & vbCrLf
        If (j >= 0) Then
            ' For evaluates its upper limit once before the first pass. Reusing j as both the
            ' limit and the counter therefore still runs from 0 to the original upper bound.
            For j = 0 To j
                Call TiebackToString(S, P3.Tiebacks(j), cDelim, InputVersion)
            Next
            ' The comparison is strictly greater than 11.11, so a version of exactly 11.11 omits
            ' the strand factor line. It is written only when at least one tieback exists.
            If (InputVersion > (11.11)) Then S = S & CStr(TiebackStrandEffectiveAreaFactor) & vbCrLf

        End If

        Try
            ' Same pattern as tiebacks: a Nothing array gives -1 and no slab records.
            j = P3.Slabs.GetUpperBound(0)
        Catch ex As Exception
            j = -1
        End Try
        S = S & CStr(j) & vbCrLf
        If (j >= 0) Then
            For j = 0 To j
                Call SlabToString(S, P3.Slabs(j), cDelim, InputVersion)
            Next
        End If

        Try
            ' Same pattern again for struts.
            j = P3.Struts.GetUpperBound(0)
        Catch ex As Exception
            j = -1
        End Try
        S = S & CStr(j) & vbCrLf
        If (j >= 0) Then
            For j = 0 To j
                Call StrutToString(S, P3.Struts(j), cDelim, InputVersion)
            Next
        End If

        If (InputVersion >= 7.1) Then
            ' The soil codes are built as a separate string and then appended, rather than passed
            ' ByRef like the soil records.
            SS = SoilCodesToString(UserSoilCodes, cDelim, InputVersion)
            S = S & SS
        End If

        S = S & "***** REPORT DATA**** " & vbCrLf
        ' The report count is written twice. The first list holds full report records, and the
        ' second holds one PrintSlopeDetail flag per report in the same order.
        j = MyReports.GetUpperBound(0)
        S = S & CStr(j) & vbCrLf
        For j = 0 To j
            Call PrintReport_ToString(MyReports(j), S, cDelim)
        Next
        j = MyReports.GetUpperBound(0)
        S = S & CStr(j) & vbCrLf
        For j = 0 To j
            S = S & CStr(MyReports(j).PrintSlopeDetail) & vbCrLf
        Next
        ' Footings come from a collection, so Count - 1 gives the same upper-bound convention. An
        ' empty collection writes -1 and nothing else.
        j = P3.Footings.Count - 1
        S = S & CStr(j) & vbCrLf
        If (j >= 0) Then
            For j = 0 To j
                P3.Footings(j).FootingToString(S, cDelim, InputVersion)
            Next
        End If
        Dim loadIn As String
        ' Path to the cost table text file under the program's parent directory. It is only passed
        ' to the general cost writer below, which takes the table from this path.
        loadIn = ParentDirectory & "TXTdata\GEN_COST_TABLE_SHORT.TXT"
        S = S & "****** COST OPTIONS ******" & vbCrLf
        ' A failure while writing the cost options is swallowed without any message, and the save
        ' moves on to the next block.
        Try
            Call Deep_Cost_Options_To_String(S, P3.DEEP_COST(0), cDelim, InputVersion)
        Catch ex As Exception

        End Try

        If InputVersion >= 8.073 Then

            Try

                SC = ""
                ' The general cost text is built in SC and appended only if the call returns
                ' without an exception. The unit system is taken from the first design section.
                Call Default_GeneralCost_To_String(P3.DEEP_COST(0), loadIn, SC, DS(0).ProjectInfo.UnitSystem, cDelim, InputVersion, P3)
                S = S & SC

            Catch ex As Exception
                ' A failed cost write is reported but does not stop the save. The file then lacks
                ' this block while later blocks are still written.
                MsgBox("ERROR Writing Full Cost Data" & vbCrLf & ex.ToString, vbOKOnly, MyProgName & ": ERROR WRITING FILE")
            End Try
        End If

        S = S & " ********* EXPENSES **** " & vbCrLf
        Try
            ' Expense and team data are each guarded separately, so one failing does not prevent
            ' the other from being written.
            GeneralExpensesToString(Expenses, S, cDelim)
        Catch ex As Exception
            MsgBox(ex.ToString, vbOKOnly, MyProgName & ": ERROR WRITING EXPENSE TRACK DATA")
        End Try
        Try
            Call TEAM_TO_STRING(S, TEAM, cDelim, DS(0))
        Catch EX As Exception
            MsgBox(EX.ToString, vbOKOnly, MyProgName & ": ERROR WRITING CONSTRUCTION TEAM DATA")
        End Try

        If (InputVersion >= 8.08) Then
            S = S & "WALL SECTION DATA, VER 8.08 OR GREATER" & vbCrLf
            j = P3.WallSections.GetUpperBound(0)
            S = S & CStr(j) & vbCrLf
            ' A single WallInstance is reused for all project wall sections. Only its Name is
            ' refreshed before each call, and no stage array is passed because these are the
            ' shared section definitions rather than placed walls.
            Dim newWallInstance As New WallInstance
            For j = 0 To j
                newWallInstance.Name = P3.WallSections(j).Name
                Call WallToString(S, P3.WallSections(j), cDelim, InputVersion, newWallInstance, Nothing)
            Next
            S = S & "RETAINING WALL SECTION DATA, VER 8.08 OR GREATER" & vbCrLf
            j = P3.RT_WallSections.Count - 1
            S = S & CStr(j) & vbCrLf
            For j = 0 To j
                ' Retaining-wall records are built as returned strings and appended one by one,
                ' using the project-level general information.
                SC = RT_WallToString(P3.RT_WallSections(j), cDelim, InputVersion, P3.GeneralInfo)
                S = S & SC
            Next
            ' No line break is added here because PrintLine ends the line itself. This is the
            ' first point where the accumulated text is flushed to the file.
            S = S & "END RT WALL SECTION DATA"
            PrintLine(nFILE, S)
            S = ""
        End If

        If (InputVersion >= 20.2) Then
            S = S & "**Tunnel sections" & vbCrLf
            ' Tunnel sections are stored as an XML text block framed by a "**" header line and a
            ' closing "***".
            S = S & TunnelSection.writeSectionsToXMLString(P3.TunnelSections)
            S = S & "***"
            PrintLine(nFILE, S)
            S = ""
        End If

        ii = -1


        '+++++++++++++++++  DESIGN SECTION DATA  +++++++++++++++
        '+++++++++++++++++  DESIGN SECTION DATA  +++++++++++++++
        J3 = DS.GetUpperBound(0)
        ' This is the upper bound of the design-section array. The For i loop captures it once, so
        ' reusing J3 later as a row counter for the two-dimensional arrays does not change how
        ' many sections are written.
        S = S & J3
        PrintLine(nFILE, S)
        S = ""
        For i = 0 To J3
            Try

                S = S & "***** DESIGN SECTION DATA: " & i & vbCrLf
                ' An empty name is replaced by a single space, both in memory and in the file, so
                ' the name line is never blank.
                If (DS(i).Name = "") Then DS(i).Name = " "
                S = S & DS(i).Name & vbCrLf
                ' Each section starts with a numbered header, then its name, then its angle, each
                ' on its own line.
                S = S & DS(i).AngleFromY & vbCrLf
                ' This changes the section before saving. A section with any walls is marked as
                ' using its right wall, which later causes the Staging(1) stages to be written.
                If (DS(i).GetNumberOfWalls > 0) Then DS(i).UseRightWall = True
                'Version 8
                DS(i).CheckEmptyTags()
                If InputVersion >= 19.25 Then
                    S = S & "**TagManagerData" & vbCrLf
                    S = S & DesignSectionTagManager.writeToXMLString(DS(i).TagManager)
                    S = S & "***"
                    PrintLine(nFILE, S)
                    S = ""
                End If

                S = S & CStr(DS(i).MySteelCode) & vbCrLf
                S = S & CStr(DS(i).MySupportSteelCodeALL) & vbCrLf
                S = S & CStr(DS(i).MySupportSteelCodeULT) & vbCrLf
                If InputVersion >= 8.112 Then
                    'same for all walls and supports
                    S = S & CStr(DS(i).UseServiceConcreteCodeIfApplicable) & vbCrLf
                End If
                ' Driving side and problem type share one line. Shape type and excavation length
                ' follow on the next line, for versions 10.005 and later.
                If (InputVersion >= 8.178) Then S = S & CStr(DS(i).UserDrivingSide) & cDelim & CStr(DS(i).ProblemType) & vbCrLf
                If (InputVersion >= 10.005) Then S = S & CStr(DS(i).ShapeType & cDelim & DS(i).ExcavationLength) & vbCrLf

                Call ProjectInfoToString(S, DS(i).ProjectInfo, cDelim)
                ' After writing, MyInfo is set to the section's ProjectInfo, so saving also brings
                ' the two into step.
                DS(i).MyInfo = DS(i).ProjectInfo    'V100.8 to match

                ' The wall loop runs from 0 to this value, so a value of n writes n+1 walls. Files
                ' older than version 6 are written with 0, meaning a single wall.
                j = DS(i).GetNumberOfWalls
                If InputVersion < 6.0 Then j = 0
                S = S & j
                PrintLine(nFILE, S)
                S = ""
                Dim user_Location1(0) As Surface
                For j = 0 To j
                    ' Each placed wall looks up its section definition in P3.WallSections through
                    ' MyWallIndex, and writes it together with that wall's instance data and stage
                    ' array.
                    Call WallToString(S, P3.WallSections(DS(i).Staging(j).MyWall.MyWallIndex), cDelim, InputVersion, DS(i).Staging(j).MyWall, DS(i).Staging(j).S)
                Next
                'END WALL DATA
                'WRITE RT Wall Data
                If InputVersion >= 8.03 Then
                    ' One retaining-wall record follows per wall index, using the same bound as
                    ' the wall loop above.
                    j = DS(i).GetNumberOfWalls
                    S = S & CStr(j) & vbCrLf
                    If (j >= 0) Then
                        For j = 0 To j
                            SC = RT_WallToString(DS(i).Staging(j).RT_Wal, cDelim, InputVersion, DS(i).ProjectInfo)
                            S = S & SC
                        Next
                    End If
                End If
                ' The part after the colon is also controlled by the If, so the wall-section text
                ' is both built and appended only for versions 8.08 and later.
                If (InputVersion >= 8.08) Then SC = DS(i).DS_WallSectionsToString(cDelim) : S = S & SC

                Try
                    j = DS(i).GetNumberOfWalls
                Catch ex As Exception
                    j = -1
                End Try


                If InputVersion < 6.0 Then j = 0
                ' One water record is written per wall. Each record is paired with that wall's
                ' stage array, so the water and staging arrays must have at least as many entries
                ' as the wall bound.
                S = S & j
                PrintLine(nFILE, S)
                S = ""
                If (j >= 0) Then
                    For j = 0 To j
                        SC = WaterToString(DS(i).Water(j), cDelim, InputVersion, DS(i).Staging(j).S)
                        S = S & SC
                    Next
                End If

                ii = -1
                Try
                    j = DS(i).Supports.Count - 1
                Catch ex As Exception
                    j = -1
                End Try
                ' The support bound is written for any version, but the support records themselves
                ' follow only for versions 8.01 and later.
                S = S & j
                PrintLine(nFILE, S)
                S = ""
                If InputVersion >= 8.01 Then
                    If j >= 0 Then
                        For j = 0 To j
                            Call SupportToString(S, DS(i).Supports(j), cDelim, InputVersion)
                        Next
                    End If
                End If

                Try
                    ' The stage bound is shared by all walls. Stages of wall 0 are written one at
                    ' a time, and each stage is flushed right after it is written.
                    j = DS(i).GetNumberOfStages
                Catch ex As Exception
                    j = -1
                End Try
                S = S & j
                PrintLine(nFILE, S)
                S = ""
                If (j >= 0) Then
                    For j = 0 To j
                        DS(i).Staging(0).S(j).StageToString(S, DS(i).Staging(0).S(j), cDelim, DS(i), InputVersion, True)
                        PrintLine(nFILE, S)
                        S = ""

                    Next
                End If

                ReDim user_Location1(0)
                ReDim Preserve user_Location1(0).Px(0)
                ReDim Preserve user_Location1(0).Pz(0)

                If (InputVersion >= 6.01) Then
                    ' The right-wall flag line is present from version 6.01 on. The right wall's
                    ' stages follow only when the flag is True, and they reuse the same stage
                    ' bound as wall 0.
                    S = S & DS(i).UseRightWall & vbCrLf
                    If (DS(i).UseRightWall) Then
                        Try
                            j = DS(i).GetNumberOfStages
                        Catch ex As Exception
                            j = -1
                        End Try
                        S = S & CStr(j) & vbCrLf
                        If (j >= 0) Then
                            For j = 0 To j
                                DS(i).Staging(1).S(j).StageToString(S, DS(i).Staging(1).S(j), cDelim, DS(i), InputVersion, True)
                                PrintLine(nFILE, S)
                                S = ""
                            Next
                        End If
                    End If
                End If
                If InputVersion >= 18.01 Then
                    If DS(i).GetNumberOfWalls > 1 Then
                        ' Walls from index 2 upward, found only in three-or-more-wall sections,
                        ' get a stage bound and their stages for versions 18.01 and later. No flag
                        ' line comes first for these walls.
                        For Z As Integer = 2 To DS(i).GetNumberOfWalls
                            j = DS(i).GetNumberOfStages
                            S = S & CStr(j) & vbCrLf
                            If (j >= 0) Then
                                For j = 0 To j
                                    DS(i).Staging(Z).S(j).StageToString(S, DS(i).Staging(Z).S(j), cDelim, DS(i), InputVersion, True)
                                    PrintLine(nFILE, S)
                                    S = ""
                                Next
                            End If

                        Next
                    End If
                End If
                ii = -1


                ' The surcharge bound is written for any version, but records only for versions
                ' 8.01 and later. Each surcharge receives the stage count, so it can write its
                ' per-stage values.
                j = DS(i).Surcharges.Count - 1
                S = S & j & vbCrLf
                If (InputVersion >= 8.01) Then
                    If j >= 0 Then
                        For j = 0 To j
                            DS(i).Surcharges(j).SurchargeToString(S, cDelim, InputVersion, DS(i).GetNumberOfStages)
                        Next
                    End If
                End If

                'LINE LOADS
                ii = -1

                ' Line loads follow the same rule: the bound is always written, and records only
                ' from version 8.01.
                j = DS(i).LineLoads.Count - 1

                S = S & j & vbCrLf
                If (InputVersion >= 8.01) Then
                    If j >= 0 Then
                        For j = 0 To j
                            Call DS(i).LineLoads(j).LineLoadToString(S, cDelim, InputVersion)
                        Next
                    End If
                End If

                ' One slope-stability flag is written per stage of wall 0. The same list is
                ' written again later in this section, so the reader must expect both copies.
                j = DS(i).GetNumberOfStages
                S = S & j
                PrintLine(nFILE, S)
                S = ""
                For j = 0 To j
                    S = S & CStr(DS(i).Staging(0).S(j).AnalyzeSlopeStability) & vbCrLf
                Next

                ' The slope search bound is fixed at 0, so exactly one record, SlopeSR(0), is
                ' written.
                j = 0
                S = S & CStr(j) & vbCrLf
                For j = 0 To j
                    Call SlopeSearch_ToString(S, DS(i).SlopeSR(j), cDelim, InputVersion)
                Next
                S = S & CStr(DS(i).Auto_Redesign_Supports) & vbCrLf
                S = S & CStr(DS(i).Auto_Redesign_Wall) & vbCrLf

                ' Redesign also uses a fixed bound of 0. The single record written is the
                ' section's DEEP_RED object itself, which is not indexed.
                j = 0
                S = S & j & vbCrLf
                For j = 0 To j
                    Call RedesignToString(S, DS(i).DEEP_RED, cDelim, InputVersion, DS(i).ProjectInfo)
                Next
                If (InputVersion >= 6.01) Then
                    Try
                        j2 = -1
                        ' If PrescribedLoads is empty, the code deliberately throws so that the
                        ' catch writes -1. A Nothing collection reaches the same catch through
                        ' Count.
                        j2 = DS(i).PrescribedLoads.Count - 1
                        If j2 < 0 Then Throw New Exception
                        S = S & j2 & vbCrLf
                        For j = 0 To j2
                            Call DS(i).PrescribedLoads(j).PrescribedLoadToString(S, cDelim)
                        Next
                    Catch ex As Exception
                        j2 = -1
                        S = S & j2 & vbCrLf
                    End Try
                End If
                If (InputVersion >= 6.15) Then
                    Try
                        j2 = -1
                        ' Soil changes use the same deliberate throw on empty, so the catch writes
                        ' -1.
                        j2 = DS(i).Soil_Changes.Count - 1
                        If j2 < 0 Then Throw New Exception
                        S = S & j2 & vbCrLf
                        For j = 0 To j2
                            SS = SoilChange_ToString(DS(i).Soil_Changes(j), cDelim, InputVersion)
                            S = S & SS
                        Next
                    Catch ex As Exception
                        j2 = -1
                        S = S & j2 & vbCrLf
                    End Try
                End If
                If (InputVersion >= 7.07) Then SS = StatisticsToString(InputVersion, cDelim, DS(i)) : S = S & SS

                ' BoringIndex ends the line through PrintLine, which also flushes the accumulated
                ' text.
                S = S & DS(i).BoringIndex
                PrintLine(nFILE, S)
                S = ""
                Try
                    j = DS(i).BuildingUsed.GetUpperBound(0)
                    j2 = DS(i).BuildingUsed.GetUpperBound(1)
                    ' Both upper bounds go on one line, then one delimited line per row. For a
                    ' 2-by-3 array this writes "1~2" followed by two lines like "a~b~c", where the
                    ' last column ends each line. A Nothing array makes GetUpperBound throw, so
                    ' the catch writes "-1~-1".
                    S = S & CStr(j) & cDelim & CStr(j2) & vbCrLf

                    If j >= 0 And j2 >= 0 Then
                        For J3 = 0 To j
                            For j = 0 To j2
                                If j < j2 Then S = S & CStr(DS(i).BuildingUsed(J3, j)) & cDelim Else S = S & CStr(DS(i).BuildingUsed(J3, j)) & vbCrLf
                            Next
                        Next
                    End If
                Catch ex As Exception
                    j = -1 : j2 = -1
                    S = S & CStr(j) & cDelim & CStr(j2) & vbCrLf
                End Try
                Try
                    j = DS(i).FootingUsed.GetUpperBound(0)
                    ' FootingUsed is written in the same row-per-line layout as BuildingUsed.
                    j2 = DS(i).FootingUsed.GetUpperBound(1)
                    S = S & CStr(j) & cDelim & CStr(j2) & vbCrLf
                    If j >= 0 And j2 >= 0 Then
                        For J3 = 0 To j
                            For j = 0 To j2
                                If j < j2 Then S = S & CStr(DS(i).FootingUsed(J3, j)) & cDelim Else S = S & CStr(DS(i).FootingUsed(J3, j)) & vbCrLf
                            Next
                        Next
                    End If
                Catch ex As Exception
                    j = -1 : j2 = -1
                    S = S & CStr(j) & cDelim & CStr(j2) & vbCrLf
                End Try
                j = DS(i).GetNumberOfStages
                ' This is the second copy of the per-stage slope-stability flags for wall 0.
                S = S & (CStr(j) + vbCrLf)
                For j = 0 To j
                    S = S & CStr(DS(i).Staging(0).S(j).AnalyzeSlopeStability) & vbCrLf
                Next
                ' From here on, each setting is appended only above its own version threshold, in
                ' ascending version order. Inserting or reordering a line would shift everything a
                ' reader of an older or newer file expects.
                If (InputVersion >= 8.074) Then S = S & DS(i).UseSlopeFSforClough & vbCrLf
                If (InputVersion >= 8.082) Then S = S & DS(i).UseSoilBonds & vbCrLf
                If (InputVersion >= 8.084) Then S = S & CStr(DS(i).SizeStandard) & vbCrLf
                If (InputVersion >= 8.086) Then S = S & CStr(DS(i).CopyParatieDirectory) & vbCrLf
                If (InputVersion >= 8.089) Then S = S & CStr(DS(i).PARATIE_Iterations) & cDelim & CStr(DS(i).PARATIE_Mesh) & vbCrLf
                If (InputVersion >= 8.09) Then
                    j = DS(i).MAT_Changes.Count - 1
                    S = S & CStr(j) & vbCrLf
                    If j >= 0 Then
                        For j = 0 To j
                            ' Each material change supplies its own text through ToString, and the
                            ' code assumes that text ends its own line.
                            SC = DS(i).MAT_Changes(j).ToString(cDelim)
                            S = S & SC
                        Next
                    End If
                End If
                If (InputVersion >= 8.098) Then S = S & CStr(DS(i).AutoTiebackMethod) & cDelim & CStr(DS(i).AutoTiebackZuser) & vbCrLf
                If (InputVersion >= 8.099) Then S = S & CStr(DS(i).UseActualKpEquationsInParatie) & vbCrLf
                If (InputVersion >= 8.102) Then S = S & CStr(DS(i).LinkToDesignSection) & cDelim & CStr(DS(i).LinkIndex) & vbCrLf
                If (InputVersion >= 8.105) Then S = S & CStr(DS(i).ConcCodeIndex) & vbCrLf
                If (InputVersion >= 8.106) Then S = S & CStr(DS(i).MySupportConcCodeALL) & cDelim & CStr(DS(i).MySupportConcCodeULT) & vbCrLf
                If (InputVersion >= 8.109) Then S = S & CStr(DS(i).IncludeInReport) & vbCrLf
                If (InputVersion >= 8.11) Then S = S & CStr(DS(i).UseLoadCombination) & cDelim & CStr(DS(i).LoadCombinationIndex) & vbCrLf
                If (InputVersion >= 8.111) Then S = S & CStr(DS(i).Auto_SoikKo_Paratie) & vbCrLf
                If (InputVersion >= 8.114) Then S = S & CStr(DS(i).OptionSolveUntilStage) & cDelim & CStr(DS(i).OptionSolveUntilStageNumber) & vbCrLf
                If (InputVersion >= 8.126) Then S = S & CStr(DS(i).DoNotPerformStructuralDesign) & vbCrLf
                If (InputVersion >= 8.127) Then S = S & CStr(DS(i).ExamineHighSeismicReinfRequire) & vbCrLf
                If (InputVersion >= 8.133) Then
                    j = DS(i).MomentLoads.Count - 1
                    ' The moment-load bound ends its line through PrintLine before the records are
                    ' appended.
                    S = S & j
                    PrintLine(nFILE, S)
                    S = ""
                    If (j >= 0) Then
                        For j = 0 To j
                            SC = DS(i).MomentLoads(j).ToString(cDelim, InputVersion)
                            S = S & SC
                        Next
                    End If
                End If
                If (InputVersion >= 8.138) Then S = S & CStr(DS(i).Crack_AllowWidth_LongTerm) & cDelim & CStr(DS(i).Crack_AllowWidth_ShortTerm) & vbCrLf
                ' Soil nails have no version gate here, so any version check has to happen inside
                ' SoilNailsToString.
                Call SoilNailsToString(DS(i), cDelim, S, InputVersion)
                If (InputVersion >= 8.16) Then SC = WallElementsToString(DS(i).WallElements, cDelim, InputVersion) : S = S & SC
                If (InputVersion >= 8.167) Then S = S & CStr(DS(i).ControlESP) & vbCrLf
                If (InputVersion >= 8.171) Then SC = DS(i).CustomSurfaceLinesToString(cDelim, InputVersion) : S = S & SC
                ' Custom slope surfaces are written for any version, between the surface lines and
                ' the pore pressure lines.
                SC = MOD_SlopeStabl.CustomSlopeSurfacesToString(DS(i), cDelim, InputVersion) : S = S & SC
                If (InputVersion >= 8.177) Then SC = DS(i).CustomPorePressureLinesToString(cDelim, InputVersion) : S = S & SC
                If (InputVersion >= 8.179) Then SC = WalebeamsToString(DS(i).WaleBeams, cDelim, InputVersion) : S = S & SC
                If (InputVersion >= 8.183) Then S = S & CStr(DS(i).OptionNoTension) & vbCrLf
                If (InputVersion >= 8.188) Then S = S & CStr(DS(i).CustomSoilLineTablePosition) & cDelim & CStr(DS(i).UseCustomResultAxisElevation) & cDelim & CStr(DS(i).CustomAxisElevationDifference) & vbCrLf
                If (InputVersion >= 9.03) Then SoilReinfToString(DS(i), cDelim, S, InputVersion)
                If (InputVersion >= 9.04) Then S = S & SoilNailFacing.SoilNailFacingsToString(InputVersion, DS(i).SoilNailFacings, cDelim)
                If (InputVersion >= 10.01) Then S = S & HeelBlock.HeelBlocksToString(InputVersion, DS(i).HeelBlocks, cDelim)
                If (InputVersion >= 11.09) Then S = S & CStr(DS(i).DoNotLinkAnalysisType) & vbCrLf
                If (InputVersion >= 12.02) Then S = S & CStr(DS(i).EQ_SeismicModeTwoWalls) & vbCrLf
                If (InputVersion >= 12.21) Then S = S & CStr(DS(i).OptUseDistributionSurchargeApproachLEM) & vbCrLf
                If (InputVersion >= 12.29) Then S = S & CStr(DS(i).UpdateSuAtEveryStage) & vbCrLf
                If (InputVersion >= 12.74) Then S = S & CStr(DS(i).TimberCodeIndex) & vbCrLf
                If (InputVersion >= 12.75) Then
                    S = S & CStr(DS(i).SPTindex) & vbCrLf
                    S = S & CStr(DS(i).CPTindex) & vbCrLf
                    ' A missing soil-equation object is created with defaults before writing, so
                    ' saving also fills this member in.
                    If (DS(i).Soil_Equation Is Nothing) Then DS(i).Soil_Equation = New Soil_Equations
                    S = S & DS(i).Soil_Equation.ToString(cDelim, InputVersion)
                End If
                If (InputVersion >= 12.9) Then S = S & CStr(DS(i).UseCNmethodForSupportStiffness) & vbCrLf
                If InputVersion >= 18.07 Then S = S & CStr(DS(i).MeshDiscritization) & cDelim & CStr(DS(i).AlgorithmicMethod) & vbCrLf
                If InputVersion >= 18.11 Then
                    ' The space keeps the flushed line from being empty. The trains XML then
                    ' starts on a fresh line and is closed by DAGGER_SYMBOL on its own line.
                    S = S & " "
                    PrintLine(nFILE, S)
                    S = ""
                    S = S & TrainTrackLoad.WriteTrainsToXMLString(DS(i).Trains) & vbCrLf
                    S = S & DAGGER_SYMBOL & vbCrLf
                End If
                If (InputVersion >= 18.15) Then S = S & DS(i).ModelOptOptions.ToString(InputVersion, cDelim)
                If (InputVersion >= 18.18) Then S = S & CStr(DS(i).OptUseDistributionSVEImpactApproachLEM) & vbCrLf
                If (InputVersion >= 19.04) Then S = S & CStr(DS(i).FE_MeshRefineMent) & cDelim & CStr(DS(i).FE_RefineMeshSurfaces) & vbCrLf
                If (InputVersion >= 19.06) Then S = S & CStr(DS(i).FE_TensionCutoffMode) & vbCrLf
                If (InputVersion >= 19.09) Then S = S & CStr(DS(i).FE_HardeningSoil_Solution) & vbCrLf
                If (InputVersion >= 19.25) Then
                    S = S & "**SupportElementData" & vbCrLf
                    ' Support elements use the "**" header and "***" terminator framing and are
                    ' flushed immediately.
                    S = S & SupportElement.writeElementsToXMLString(DS(i).SupportElements)
                    S = S & "***"
                    PrintLine(nFILE, S)
                    S = ""
                End If
                If (InputVersion >= 20.21) Then
                    S = S & "**TunnelInstances" & vbCrLf
                    S = S & TunnelInstance.writeTunnelsToXMLString(DS(i).TunnelInstances)
                    S = S & "***"
                    PrintLine(nFILE, S)
                    S = ""
                End If
                ' The end marker has no line break of its own; the PrintLine below ends it.
                If (InputVersion >= 8.14) Then S = S & "*End design section data for DS " & i

                PrintLine(nFILE, S)
                S = ""

            Catch ex As Exception  '!Error on write file
                ' Any exception in a section writes the exception text into the file and shows two
                ' messages. Control then jumps past every remaining section and block, and S is
                ' not cleared, so the function returns that text.
                MsgBox(ex.ToString, vbOKOnly, MyProgName & ":  Error writing file")
                S = S & vbCrLf
                S = S & ex.ToString
                PrintLine(nFILE, S)
                MsgBox("This saved file appears to be corrupted. Please forward this file to Northwind Software for review.Perform an integrity check to detect any issues or e-mail us so that your file can be retrieved.", vbOKOnly, MyProgName & ":  File save error")
                GoTo jcont
            End Try

        Next i

        If InputVersion >= 9.045 Then
            SC = ""
            ' Thrust options are written once after all design sections, not once per section.
            SC = ThrustOptionsToString(cDelim, InputVersion)
            S = S & SC
        End If

        '+++++++++++++++++++++   BUILDING SECTIONS ++++++++++++++++++++++
        '+++++++++++++++++++++   BUILDING SECTIONS ++++++++++++++++++++++
        '++++++++ WRITE BUILDING DATA
        S = S & "**** BUILDING DATA *****" & vbCrLf
        If (InputVersion > 5) Then
            Try
                j2 = -1
                j2 = P3.Buildings.Count - 1
                ' An empty building collection takes the deliberate throw, and the catch writes -1
                ' for it. Only a failure with a real count shows an error message.
                If j2 < 0 Then Throw New Exception
                SC = ""
                S = S & j2 & vbCrLf
                For j = 0 To j2
                    ' Every building appends to the same SC, which is added to S once after the
                    ' loop.
                    P3.Buildings(j).Building_ToString(SC, P3.Buildings(j).ShortVersion, cDelim, InputVersion)
                Next
                S = S & SC
            Catch ex As Exception
                'Eliminate Building sections if they are empty
                If j2 < 0 Then
                    S = S & j2 & vbCrLf
                Else
                    MsgBox(ex.ToString, vbOKOnly, MyProgName & ": ERROR Saving Building Data")
                End If
            End Try

        End If
        ' The end marker is followed straight away by a flush, so the building block closes its
        ' own line.
        If (InputVersion >= 8.14) Then S = S & "* End Building data"

        PrintLine(nFILE, S)
        S = ""
        If (InputVersion >= 8.063) Then
            Try
                ' A Nothing collection gives -1 here, so the header and -1 are still written and
                ' no records follow.
                j2 = P3.WaleSections.Count - 1
            Catch ex As Exception
                j2 = -1
            End Try
            S = S & "** WALE SECTIONS **" & vbCrLf
            S = S & CStr(j2) & vbCrLf
            If (j2 >= 0) Then
                Try
                    For j = 0 To j2
                        SC = WaleSectionToString(P3.WaleSections(j), cDelim, InputVersion)
                        S = S & SC
                    Next
                Catch ex As Exception
                    MsgBox("Error saving wls data", vbOKOnly, MyProgName & ":  Error saving")
                End Try
            End If
        End If

        If (InputVersion >= 8.063) Then
            Try
                S = S & "** 3D DATA *** VERSION 8.063 OR GREATER" & vbCrLf
                ' All 3D geometry collections of P3 are serialized together by one call. Any
                ' failure is reported and leaves the 3D block out.
                SC = Structures3D_ToString(cDelim, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.Struts3D, P3.Anchors3D, P3.Slabs3D, P3.WaleSegments, P3.Surfaces3D, P3.Perimeters3D, InputVersion, P3)
                S = S & SC
            Catch ex As Exception
                MsgBox("Error saving 3D data", vbOKOnly, MyProgName & ":  Error saving")
            End Try
        End If

        If (InputVersion >= 8.068) Then
            Try
                ' Only the first pile-setting entry is saved.
                SC = PileSettings(0).PileSettingToString(cDelim, InputVersion)
                S = S & SC
            Catch ex As Exception
                MsgBox("Error saving pls data", vbOKOnly, MyProgName & ":  Error saving")
            End Try
        End If
        If (InputVersion >= 8.075) Then
            Try
                SC = UniformAreaSurcharges_ToString(P3.UniformAreaSurcharges, cDelim)
                S = S & SC
            Catch ex As Exception
                MsgBox("Error saving uniform surcharges", vbOKOnly, MyProgName & ":  Error saving")
            End Try
        End If
        If (InputVersion >= 8.076) Then
            Try
                SC = SurchargeGrids_ToString(P3.SurchargeGrids, cDelim)
                S = S & SC
            Catch ex As Exception
                MsgBox("Error saving surcharge grid data", vbOKOnly, MyProgName & ":  Error saving")
            End Try
        End If
        If (InputVersion >= 8.077) Then
            Try
                SC = PointLoads_ToString(P3.PointLoads, cDelim)
                S = S & SC
            Catch ex As Exception
                MsgBox("Error saving point loads", vbOKOnly, MyProgName & ":  Error saving")
            End Try
        End If
        If (InputVersion >= 8.078) Then
            Try
                SC = Vehicles_ToString(P3.Vehicles, cDelim)
                S = S & SC
            Catch ex As Exception
                MsgBox("Error saving vehicle data", vbOKOnly, MyProgName & ":  Error saving")
            End Try
        End If
        If (InputVersion >= 8.08) Then
            Try
                SC = Materials_ToString(cDelim, InputVersion, Project3D)
                S = S & SC
            Catch ex As Exception
                MsgBox("Error saving material data", vbOKOnly, MyProgName & ":  Error saving")
            End Try
        End If

        If (InputVersion >= 8.094) Then
            ' Three global adjustment flags share one delimited line.
            S = S & CStr(EnableSlopeAngleAdjust) & cDelim & CStr(EnableEqKpChanges) & cDelim & CStr(EnableWallFrictionAdjust) & vbCrLf
        End If

        If (InputVersion >= 8.1) Then
            Try
                SC = TimberLaggingToString(P3.TimberLaggingSections, cDelim, InputVersion)
                S = S & SC
            Catch ex As Exception
                MsgBox("Error saving timber lagging sections", vbOKOnly, MyProgName & ":  Error saving")
            End Try
            Try
                SC = ConcreteLaggingsToString(P3.ConcreteLaggingSections, cDelim, InputVersion)
                S = S & SC
            Catch ex As Exception
                MsgBox("Error saving concrete lagging sections", vbOKOnly, MyProgName & ":  Error saving")
            End Try
        End If
        If (InputVersion >= 8.11) Then

            Try
                SC = LoadCombinationsToString(LoadCombinations, cDelim)
                S = S & SC
            Catch ex As Exception
                MsgBox("Error saving load combinations", vbOKOnly, MyProgName & ":  Error saving")
            End Try
        End If
        If (InputVersion >= 8.112) Then
            Try
                S = S & CStr(UseCodeMode) & cDelim & CStr(CodeModeIndex) & vbCrLf
            Catch ex As Exception
                'screen new option
            End Try
        End If
        If (InputVersion >= 8.13) Then
            Try
                ' This line holds the results-exist flag, the results file name and the saved
                ' time, in that order.
                S = S & CStr(ResultsExistB) & cDelim & ResultsFileString & cDelim & TimeSavedS & vbCrLf
            Catch
            End Try
        End If
        '++++++++++++++++++++++++++++++++++  SAVE HELICAL ANCHOR DATA
        If (InputVersion >= 8.146) Then
            Try
                SC = ""
                HelicalAnchorsToString(SC, P3.HelicalAnchors, cDelim, InputVersion)
                S = S & SC
            Catch ex As Exception
                ' If writing the helical anchors fails, the user's anchors are replaced with
                ' defaults and the block is written again. SC is emptied first so no partial text
                ' from the failed attempt is kept.
                MsgBox("Error saving helical anchor data. Data reset and saved." & vbCrLf & ex.ToString, vbOKOnly, MyProgName & ":  Error saving")
                Call SetDefault_HelicalAnchors(P3.HelicalAnchors, P3.GeneralInfo.UnitSystem, P3.HelicalAnchors, P3.GeneralInfo)
                SC = ""
                HelicalAnchorsToString(SC, P3.HelicalAnchors, cDelim, InputVersion)
                S = S & SC
            End Try

        End If

        If (InputVersion >= 8.181) Then
            SC = CPTToString(P3.CPTlogs, cDelim, InputVersion)
            S = S & SC
        End If

        If (InputVersion >= 9.01) Then
            Dim S1 As New MOD_SlurryTrench.SlurryCombination
            SC = S1.SaveCombsToString(SLcomb, InputVersion, cDelim)
            S = S & SC
        End If
        If (InputVersion >= 9.03) Then
            ' Steel strips, geogrids and geotextiles are checked in this order. The first empty
            ' collection skips itself and every later one, so with no steel strips neither
            ' geogrids nor geotextiles are written.
            If P3.SteelStrips.Count = 0 Then GoTo jcont2
            SC = SteelStripsToString(P3.SteelStrips, cDelim, InputVersion)
            S = S & SC

            If P3.GeoGrids.Count = 0 Then GoTo jcont2
            SC = GeoGridsToString(P3.GeoGrids, cDelim, InputVersion)
            S = S & SC

            If P3.Geotextiles.Count = 0 Then GoTo jcont2
            SC = GeoTextilesToString(P3.Geotextiles, cDelim, InputVersion)
            S = S & SC
        End If
jcont2:
        If (InputVersion >= 9.041) Then
            S = S & BearingPlatesToString(P3.BearingPlates, InputVersion, cDelim)
        End If

        If (InputVersion >= 9.053) Then
            S = S & PaperStyleOptionsToString(InputVersion)
        End If

        If (InputVersion >= 9.054) Then
            S = S & UserCustomGraphsToString(CustomUserGraphs, cDelim, InputVersion)
        End If

        If InputVersion >= 10.002 Then
            ' These throwaway instances exist only to call the instance methods that serialize the
            ' global or project collections passed to them.
            Dim s1 As New WaleSupport
            S = S & s1.WaleSupportsToString(WaleSupports, cDelim, InputVersion)
        End If

        If InputVersion >= 12.1 Then
            Dim s1 As New HydraulicStrut(False)
            S = S & s1.ToString(cDelim, InputVersion, P3.HydraulicStruts)
        End If
        If InputVersion >= 12.4 Then
            Dim s1 As New HydraulicWale(1, False)
            S = S & s1.ToString(cDelim, InputVersion, P3.HydraulicWalers)
        End If
        If InputVersion >= 12.75 Then
            Dim s1 As New SPT_Record
            S = S & s1.SPTrecordsToString(cDelim, InputVersion, P3.SPT_Records)
        End If
        If InputVersion >= 12.81 Then
            Dim s1 As New CriticalCrackingStrainProfile
            S = S & s1.ToString(cDelim, InputVersion, CriticalCrackingStrainProfiles)
        End If
        If InputVersion >= 12.82 Then
            S = S & BuildingDamageCalc.ToString(cDelim, InputVersion)
        End If
        If InputVersion >= 17.04 Then
            S = S & ModelOptimizeOptions.ToString(InputVersion, cDelim)
        End If

        ' P3's own serialization and the 3D calculator state are appended with no version gate.
        S = S & P3.ToString(cDelim, InputVersion)
        S = S & Calculator3D.SaveToString(InputVersion, cDelim)


        If InputVersion >= 18.03 Then
            S = S & " "
            PrintLine(nFILE, S)
            S = ""
            ' Non-helical pile sections use the same space, flush, XML and dagger framing as the
            ' trains.
            S = S & MOD_WriteReadNonHelicalPileSections.writeNonHelicalSectionsXMLString(P3.NonHelicalSections) & vbCrLf
            S = S & DAGGER_SYMBOL & vbCrLf
        End If
        If InputVersion >= 19.11 Then
            S = S + MOD_TimberSections.TimberSection.TimberSectionsToString(P3.TimberStrutSections, InputVersion, cDelim, "Struts")
            S = S + MOD_TimberSections.TimberSection.TimberSectionsToString(P3.TimberWalerSections, InputVersion, cDelim, "Walers")
        End If

        ' This marker closes the main data. Everything after it is written as separately flushed
        ' framed blocks.
        If (InputVersion >= 8.14) Then S = S & "* End main file data"
        PrintLine(nFILE, S)
        S = ""


        If (InputVersion >= 19.2) Then
            S = S & "**MapData" & vbCrLf
            S = S & MapImageFileName & vbCrLf
            S = S & MapReference.writeToXMLString(P3.MapRef)
            S = S & "***" & vbCrLf
            PrintLine(nFILE, S)
            S = ""
            ' The image file is written only when a map exists and has an image loaded. Any
            ' existing file at that path is deleted first. Failures in the delete or the save are
            ' ignored, so the text file can refer to an image that was not written.
            If P3.MapRef.MapExists And P3.MapRef.Img IsNot Nothing Then
                Try
                    If My.Computer.FileSystem.FileExists(MapImageFileName) Then My.Computer.FileSystem.DeleteFile(MapImageFileName)
                Catch ex3 As Exception
                End Try
                Try
                    P3.MapRef.Img.Save(MapImageFileName)
                Catch ex2 As Exception
                End Try
            End If

        End If
        ' The framed XML blocks below are each written only above their own version threshold.
        ' Each one is flushed on its own.
        If InputVersion >= 19.23 Then
            S = S & "**ProjectImagePlanData" & vbCrLf
            S = S & ProjectPlanImage.writeToXMLString(PlanImages)
            S = S & "***" & vbCrLf
            PrintLine(nFILE, S)
            S = ""
        End If
        If InputVersion >= 19.27 Then
            S = S & "*SoilEstimationSets" & vbCrLf
            S = S & SoilEstimationSet.writeToXMLString(SoilEstimationSets)
            S = S & "***" & vbCrLf
            PrintLine(nFILE, S)
            S = ""

        End If
        If InputVersion >= 19.28 Then
            S = S & "*GeoBaseData" & vbCrLf
            S = S & GeoBaseProject.writeToXMLString(GeoTechData)
            S = S & "***" & vbCrLf
            PrintLine(nFILE, S)
            S = ""
        End If
        If InputVersion >= 20.03 Then
            S = S & "*GFRP_Mat" & vbCrLf
            S = S & GFRP_Material.writeToXMLString(GFRP_Materials)
            S = S & "***" & vbCrLf
            PrintLine(nFILE, S)
            S = ""
        End If
        If InputVersion >= 20.22 Then
            S = S & "*ProjectRegionData" & vbCrLf
            S = S & ProjectArea.writeToXMLString(P3.ProjectRegion)
            S = S & "***" & vbCrLf
            PrintLine(nFILE, S)
            S = ""
        End If
        If InputVersion >= 20.24 Then
            S = S & "**Utility networks" & vbCrLf
            S = S & UtilityNetworkReadSaveUtil.writeSectionsToXMLString(P3.UtilityNetworks)
            S = S & "***"
            PrintLine(nFILE, S)
            S = ""
        End If
        If InputVersion >= 20.25 Then
            S = S & "**Steel connection instances" & vbCrLf
            S = S & SteelConnectionInstance.writeSectionsToXMLString(P3.SteelConnections)
            S = S & "***"
            PrintLine(nFILE, S)
            S = ""
        End If
        '+++++++++++++++++++++ REPORT DATA TEMPLATE
        If InputVersion >= 8.111 Then
            ' Form-feed characters on both sides delimit the report template. When there is no
            ' template, or writing it fails, a fixed placeholder sentence is stored between them
            ' instead.
            S = S & Chr(12) & vbCrLf
            Try
                SC = FRM_Reports.defaultTemplate.writeXMLString
            Catch ex As Exception
                SC = "No REPORT template to be saved"
            End Try
            S = S & SC & vbCrLf
            S = S & Chr(12)
        End If


        PrintLine(nFILE, S)
        S = ""
' Both the normal path and the design-section error path arrive here. On the error path S still
' holds the text that was printed.
jcont:

        Return S
    End Function
End Module
End Namespace
