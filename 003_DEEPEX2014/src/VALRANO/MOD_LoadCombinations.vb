' Holds the project's load combinations in the module-wide LoadCombinations array and turns a
' load's entry in the chosen combination into a numeric load factor. A LoadCombination keeps one
' LoadBehavior array per load kind, each entry holding an ItemBehave code. This module creates,
' copies, trims and generates these combinations as favorable/unfavorable permutations, and
' serializes them to delimited text or XML. During analysis each LoadFactor_* function takes a
' code factor from the soil case, lets the design section's chosen combination override it,
' otherwise picks favorable or unfavorable from the load's side or direction, then divides by
' StandardFactor and appends a trace to EchoString.
Imports System.Xml
Imports DEEPEX2014.MOD_LoadTypes
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_StripSurcharges
Imports DEEPEX2014.MOD_UI

Namespace DEEPEX2014
Module MOD_LoadCombinations
    ''' <summary>
    ''' Behave codes of a load in a combination, in the order of the form's combo items ("Ignore
    ''' Load", "Unfavorable", "Favorable", "Automatic"), starting from -1.
    ''' </summary>
    Public Enum ItemBehave
        ''' <summary>
        ''' PopulateDataGrid shows a code through ItemBehaveDES(Behave + 1), so these four values
        ''' map to description slots 0 to 3. The LoadFactor_* functions send any Behave outside this
        ''' range on to their automatic step, because it matches none of their Select Case branches.
        ''' </summary>
        AlwaysIgnore = -1
        AlwaysUnfavorable = 0
        AlwaysFavorable = 1
        AlwaysAutomatic = 2
    End Enum
    ''' <summary>
    ''' Module-wide list that each LoadFactor_* function reads when a design section enables
    ''' combinations, using that section's LoadCombinationIndex. When it is Nothing, GetUpperBound
    ''' throws inside those functions and their catch falls back to automatic selection, so factors
    ''' are still produced without any combinations defined.
    ''' </summary>
    Public LoadCombinations() As LoadCombination

    ''' <summary>
    ''' Deep-copies LC1 into LC2: LC2 is reallocated to LC1's upper bound and each slot gets its own
    ''' new LoadCombination filled from the matching LC1 entry, so the two lists share no objects.
    ''' EraseLC2 decides what happens to LC2 when there is nothing to copy.
    ''' </summary>
    Public Sub CopyLoadCombinations(ByRef LC1() As LoadCombination, ByRef LC2() As LoadCombination, ByVal EraseLC2 As Boolean)
        Dim ub1 As Integer, n As Integer
        Try
            ' A Nothing LC1 throws here, which sends control to the catch with ub1 = -1 before LC2
            ' has been touched.
            ub1 = LC1.GetUpperBound(0)
            ReDim LC2(ub1)
            For n = 0 To ub1
                ' A fresh object per slot means LC2 shares no LoadCombination with LC1; the arrays
                ' set up by the default constructor are then replaced by copies of LC1's arrays.
                LC2(n) = New LoadCombination()
                ' CopyLoadCombination works only on its two arguments, so calling it through
                ' LC1(n) has no further effect on the result.
                LC1(n).CopyLoadCombination(LC1(n), LC2(n))
            Next n
        Catch ex As Exception
            ' This path is also taken when copying fails part way through the loop, so with
            ' EraseLC2 set the partly filled LC2 is discarded as well.
            ub1 = -1
        End Try
        ' With EraseLC2 False, a Nothing source or a failed copy leaves LC2 as it was after the
        ' ReDim or untouched, so callers can keep a previous copy when nothing was copied.
        If ub1 < 0 And EraseLC2 = True Then
            Try
                LC2 = Nothing
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Serializes a whole list: a header line with the upper bound, then each combination's text
    ''' block in index order; DIVS is passed through as the field separator used inside each
    ''' LoadBehavior line.
    ''' </summary>
    Public Function LoadCombinationsToString(ByRef LC() As LoadCombination, ByRef DIVS As String) As String
        Dim s, e1 As String, n, ub1 As Integer
        Try
            ub1 = LC.GetUpperBound(0)
        Catch ex As Exception
            ub1 = -1
        End Try
        ' The header holds the upper bound, not the count: two combinations give "1" followed by
        ' CRLF, and a Nothing list gives "-1", which StringToLoadCombinations reads back as
        ' Nothing.
        e1 = CStr(ub1) + vbCrLf
        If ub1 >= 0 Then
            For n = 0 To ub1
                ' Each combination contributes its name line followed by seven LoadBehavior
                ' blocks, in the order fixed by LoadCombination.ToString.
                s = LC(n).ToString(DIVS)
                e1 = e1 + s
            Next n
        End If
        Return e1
    End Function

    ''' <summary>
    ''' Parses the text written by LoadCombinationsToString, starting at character offset n of e and
    ''' leaving n just after the last combination, so the caller can continue reading other data
    ''' from the same string. MyVer is handed down to each combination's reader.
    ''' </summary>
    Public Sub StringToLoadCombinations(ByRef LC() As LoadCombination, ByRef n As Integer, ByRef e As String, ByRef DIVS As String, ByRef MyVer As Double)
        ' n is shared with the nested readers; each consumes its own lines and leaves n at the
        ' start of the next one. If no CRLF follows n, IndexOf returns -1 and Substring throws,
        ' and nothing here catches it, so the exception reaches the caller.
        Dim nleft As Integer = e.IndexOf(vbCrLf, n)
        Dim q0 As String = e.Substring(n, nleft - n)
        Dim ub1 As Integer = CInt(q0)
        ' Skips the header text plus the two CRLF characters: a header "3" starting at offset 10
        ' moves n to 13, where the first combination's name line begins.
        n += q0.Length + 2
        Dim m As Integer
        If ub1 >= 0 Then
            ' ReDim without Preserve discards whatever LC held; each slot is built with the
            ' default constructor and then overwritten by FromString.
            ReDim LC(ub1)
            For m = 0 To ub1
                LC(m) = New LoadCombination()
                LC(m).FromString(LC(m), DIVS, n, e, MyVer)
            Next m
        Else
            Try
                ' A header of -1, or any negative value, leaves LC as Nothing, matching what the
                ' writer does for an empty list.
                LC = Nothing
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds LC so that entry 0 is an all-automatic combination and entries 1 to 2^(Imax+1) each
    ''' fix every strip surcharge and line load within the limit to favorable or unfavorable.
    ''' Surcharges come before line loads in the slot order, so LoadLimitNo1 drops line loads first.
    ''' Loads beyond the limit keep the automatic behave in every generated entry.
    ''' </summary>
    Public Sub Generate_LoadCombinationPermutations(ByRef DS() As DesignSection, ByRef iDES As Integer, ByRef LC() As LoadCombination, _
                                                ByRef LoadLimitNo1 As Integer, ByRef ShowMsgB As Boolean)
        '----------------------------------------------------------------------
        'procedure generates all possible permutations of crisp load factors
        'Load limit No1 is limit for no of loads (lff, ss, com, fr, pt, veh, or total?)
        'Created 3/22/2018
        '----------------------------------------------------------------------
        ' added 3/25/2021 for strip surcharge option
        '----------------------------------------------------------------------
        Dim dum As String = ""
        Dim i, j, k, kk As Integer
        Dim S(), P() As Integer
        Dim nLines_max As Integer = -1
        Dim nSur_max As Integer = -1
        Dim nLL, nS, n0 As Integer
        ' Scans every design section for its highest line-load and surcharge index, so each
        ' combination is wide enough for the busiest section. A section whose Surcharges list is
        ' Nothing throws on Count and counts as having none.
        Dim n As Integer = DS.GetUpperBound(0)
        For i = 0 To n
            nLL = DS(i).LineLoads.Count - 1
            nLines_max = Math.Max(nLL, nLines_max)
            Try
                nS = DS(i).Surcharges.Count - 1
            Catch ex As Exception
                nS = -1
            End Try
            nSur_max = Math.Max(nS, nSur_max)
        Next
        ' Imax becomes the last slot of one flat list of loads; starting at -1 means adding a
        ' count yields an index.
        Dim Imax As Integer = -1
        Dim LineLoadB As Boolean = False
        n0 = 0
        'now limit LL and DL load factors to "Loadlimit1" .. limit on the number of loads
        If nSur_max >= 0 Then
            ' Surcharges fill slots 0 to nSur_max; S = 1 routes the slot to PassToBehavior's
            ' surcharge array and P is the index within that array.
            Imax += nSur_max + 1
            LineLoadB = True
            ReDim S(Imax), P(Imax)
            For i = n0 To Imax
                S(i) = 1
                P(i) = i
            Next
            n0 = Imax + 1
        End If
        If nLines_max >= 0 Then
            ' Line loads take the next slots with S = 0 and P restarting at 0. With 2 surcharges
            ' and 3 line loads: S = 1,1,0,0,0, P = 0,1,0,1,2 and Imax = 4.
            Imax += nLines_max + 1
            LineLoadB = True
            ' ReDim Preserve also works when S and P were never allocated because no section has
            ' surcharges.
            ReDim Preserve S(Imax), P(Imax)
            For i = n0 To Imax
                S(i) = 0
                P(i) = i - n0
            Next
        End If
        'NOW limit Imax to what is within the limit!
        Imax = Math.Min(Imax, LoadLimitNo1 - 1)
        ' Imax was first capped to LoadLimitNo1 - 1; continuing the example, a limit of 3 gives
        ' Imax = 2, keeping both surcharges and line load 0. The floor of 0 keeps one slot even
        ' with no loads or a limit below 1, so S and P always have at least one entry.
        Imax = Math.Max(Imax, 0)
        ReDim Preserve S(Imax), P(Imax)
        Dim nPermutationsTotal As Integer
        ' Each of the Imax + 1 slots has two states, so the count is a power of two: Imax = 2
        ' gives 8 patterns. With no loads at all the count is 0 and only the default entry is
        ' built.
        If LineLoadB = True Then
            nPermutationsTotal = CInt(2 ^ (Imax + 1)) 'total no of permutations for binary nos of length of "Imax"
        Else
            nPermutationsTotal = 0
        End If
        'adjust number of load combinations
        ReDim Preserve LC(nPermutationsTotal)
        Dim mxP1 As Integer = nPermutationsTotal
        For k = 0 To mxP1
            ' Each entry starts with every line load and surcharge set to automatic, sized from
            ' the project's design section 0 and the maxima found above.
            LC(k) = New LoadCombination(0, "LC" & CStr(k), nLines_max, nSur_max, True)
        Next
        ' Without any loads LC now holds just LC0 and no message is shown.
        If LineLoadB = False Then Exit Sub
        'code below looks - outer loop for columns (i.e. types of active loads and inner loop for rows)
        If nPermutationsTotal > 0 Then
            ' j is the last pattern column. LL rows are load slots and columns are patterns; cells
            ' start at 0, which PassToBehavior later stores as AlwaysUnfavorable, while 1 becomes
            ' AlwaysFavorable.
            j = nPermutationsTotal - 1
            Dim nOnesInGroup As Integer = 2
            Dim nZerosInGroup As Integer = 0
            Dim iCounter As Integer
            Dim jOmit, m2 As Integer
            Dim LL(Imax, j) As Integer
            Try 'propagate combos
                ' Each row is one bit of the column number, row Imax being the lowest bit: row i
                ' is 1 in runs of 2^m2 columns, starting at column 2^m2 and repeating every
                ' 2^(m2+1). For Imax = 1 this gives row 0 = 0,0,1,1 and row 1 = 0,1,0,1, so the
                ' columns count 0 to 3 in binary.
                For i = Imax To 0 Step -1 'rows
                    m2 = Imax - i
                    ' The outer run bound j - (nZerosInGroup - 1) keeps the last run of ones from
                    ' passing column j; for Imax = 1 and m2 = 1 it lets jOmit reach 2, filling
                    ' columns 2 and 3.
                    nZerosInGroup = CInt(2 ^ m2)
                    nOnesInGroup = CInt(2 ^ (m2 + 1))
                    'setting
                    For jOmit = nZerosInGroup To j - (nZerosInGroup - 1) Step nOnesInGroup
                        'so basically run j from jOmit to (nOnesInGroup -1
                        For kk = jOmit To jOmit + (nZerosInGroup - 1)
                            ' Out-of-range writes are swallowed cell by cell, so one bad index
                            ' does not stop the rest of the fill.
                            Try
                                LL(i, kk) = 1
                            Catch ex2 As Exception
                            End Try
                        Next kk
                    Next jOmit
                Next i
            Catch ex As Exception
                ' If the fill throws, LC keeps the all-automatic entries built above and no
                ' pattern is applied.
                dum = dum
                Exit Sub 'return no combos
            End Try
            k = 0 'note k-index for combos
            iCounter = 0
            ' The For bound is read once, so reusing j as the counter still visits columns 0 to j.
            ' iCounter is j + 1, so pattern column j lands in LC(j + 1) and LC(0) stays automatic.
            For j = 0 To j
                iCounter += 1
                ' Builds a name with F or U per slot in slot order; for Imax = 2, column 2 (binary
                ' 010) gives row 0 = 0, row 1 = 1, row 2 = 0 and the name "LC3: (U, F, U)".
                dum = "LC" & CStr(iCounter) & ": ("
                For i = 0 To Imax
                    ' Each slot's bit is passed with S(i) and P(i) to PassToBehavior, which sets
                    ' that line load's or surcharge's Behave to 1 or 0; slots whose index lies
                    ' beyond the combination's arrays are skipped there without error.
                    If LL(i, j) = 1 Then
                        dum = dum & "F"
                    Else
                        dum = dum & "U"
                    End If
                    If i < Imax Then
                        dum = dum & ", "
                    Else
                        dum = dum & ")"
                    End If
                    'kk is running index from 0 to nSurcharges and nLLs
                    'S is an array that contains whether the kk item is a surcharge or lineload
                    'LF(kk) is running index of load item in it's class
                    LC(iCounter).PassToBehavior(LC(iCounter), S(i), P(i), LL(i, j))
                Next i
                ' Replaces the constructor's "LC" and index name with the pattern description.
                LC(iCounter).Name = dum
            Next j
            If ShowMsgB = True Then
                ' iCounter equals nPermutationsTotal here; the automatic LC0 is not counted in the
                ' message.
                dum = CStr(iCounter) & " load combination permutations generated."
                MsgBox(dum, MsgBoxStyle.OkOnly, "Note: Operation successful")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends one all-automatic combination to LC, sized so that every line load and surcharge of
    ''' the busiest section has an entry, with the other arrays sized from the project lists.
    ''' </summary>
    Public Sub Generate_NewLoadCombination(ByRef DS() As DesignSection, ByVal DS_Index As Integer, ByRef LC() As LoadCombination, ByRef P3 As Project3D_Deep)
        'Created 6/15/2018
        Dim maxLF1 As Integer = -1
        ' maxLF1 and maxLF2 start at -1 so that sections without loads do not create entries.
        ' As in the permutation routine, a Nothing Surcharges list counts as none.
        Dim maxLF2 As Integer = -1
        Dim i1, i2 As Integer
        Dim n As Integer = DS.GetUpperBound(0)
        ' Line-load counts are read without a guard, so every section is expected to have a
        ' LineLoads list; only Surcharges may be Nothing.
        For i1 = 0 To n
            i2 = DS(i1).LineLoads.Count - 1
            maxLF1 = Math.Max(i2, maxLF1)
            Try
                i2 = DS(i1).Surcharges.Count - 1
            Catch ex As Exception
                i2 = -1
            End Try
            maxLF2 = Math.Max(i2, maxLF2)
        Next
        'add one additional item
        Dim nLC As Integer = 0
        Try
            ' A Nothing LC throws, nLC becomes -1 and then 0, so the first combination is created
            ' as LC(0).
            nLC = LC.GetUpperBound(0)
        Catch ex As Exception
            nLC = -1
        End Try
        nLC += 1
        'resize the LC matrix
        ReDim Preserve LC(nLC)
        'now fill the newest matrix item "nLC"
        Try
            ' Named "LC " with a space and its index, e.g. "LC 3" for the fourth entry, unlike the
            ' generated permutations; it is sized from section DS_Index plus the maxima, with
            ' every item automatic.
            LC(nLC) = New LoadCombination(DS_Index, "LC " & CStr(nLC), maxLF1, maxLF2, True)
        Catch ex As Exception
            'do nothing here!
        End Try
    End Sub

    ''' <summary>
    ''' For a root design section nDES and all sections linked to it, adds one new design section
    ''' per combination and per source section, each linked to nDES and set to use that combination.
    ''' Returns True only when all of them were added; refusal, cancellation or an error return
    ''' False.
    ''' </summary>
    Public Function LoadCombinations_GenerateAllDS(ByRef DS() As DesignSection, ByRef nDES As Integer, ByRef MyLC() As LoadCombination, _
                                                   ByRef P3 As Project3D_Deep) As Boolean
        'purpose of current procedure is to generate all combinatiosn of loadcombinations for the
        'selected section, "nDES", and all its "children", linked sections.
        'created 8/20/2018
        '----------------------------------------------------------------
        'This becomes complicated!
        'Outcome is one link to selected section for each item of MyLC
        'An error handler is built onto entire procedure
        '----------------------------------------------------------------
        Dim bSuccess As Boolean = False
        Dim i, i2, nD1, nD2, nI As Integer
        Dim lkArray() As Integer
        Dim nLinks, nL As Integer
        Dim dum As String
        'check count of load combinations
        Try
            ' With no combinations GetUpperBound throws; the user is warned and the function
            ' returns False without changing any section.
            nL = MyLC.GetUpperBound(0)
        Catch ex As Exception
            dum = "No load combinations are defined." & vbNewLine & _
                  "Operation not completed."
            MsgBox(dum, MsgBoxStyle.OkOnly, "Warning: Operation not completed.")
            Exit Function
        End Try

        Try
            ' Only a root section is accepted; for a linked section the message is shown and the
            ' throw reaches the empty catch at the end, so the function returns False.
            If DS(nDES).LinkToDesignSection = True Then
                dum = "Section is linked to design section " & CStr(DS(nDES).LinkIndex) & ":" & _
                    DS(DS(nDES).LinkIndex).Name & vbCrLf
                dum += "Please select a non-linked section to perform this operation."
                MsgBox(dum, MsgBoxStyle.OkOnly, "Warning: Cannot Perform Operation")
                Throw New System.Exception()
            End If
            i = 0
            ' lkArray(0) is the selected section itself; sections that link to it are appended
            ' after it, and nLinks ends as the number of those linked sections.
            ReDim Preserve lkArray(i)
            lkArray(i) = nDES
            ' The loop bound comes from P3.DesignSections while the link flags are read from DS,
            ' so DS has to cover at least as many sections.
            For nD1 = 0 To P3.DesignSections.GetUpperBound(0)
                If nD1 <> nDES Then
                    If DS(nD1).LinkToDesignSection = True And DS(nD1).LinkIndex = nDES Then
                        i += 1
                        ReDim Preserve lkArray(i)
                        lkArray(i) = nD1
                    End If
                End If
            Next
            nLinks = i
            'This section loops through all the various selected "nDES", generating a new 'linked' ds for each
            nI = (nL + 1) * (nLinks + 1)
            dum = "This action will generate " & CStr(nI) & " new design sections" & vbCrLf
            dum += "based on design section " & CStr(nDES) & " and all linked design sections." & vbCrLf
            If nLinks > 0 Then
                For i = 1 To nLinks
                    dum += "Linked DS: " & CStr(lkArray(i)) & ", name: " & P3.DesignSections(lkArray(i)).Name & vbCrLf
                Next
            End If
            dum += "Calculations might be very time consuming."
            dum += "Do you want to proceed?"
            ' Only Yes continues; No or Cancel throw so the function returns False with nothing
            ' added.
            If MsgBox(dum, MsgBoxStyle.YesNoCancel, "Warning: Multiple Design Sections") = MsgBoxResult.Yes Then
                'proceed!
            Else
                Throw New System.Exception()
            End If
            ' Outer loop over combinations, inner loop over the root and its linked sections, so
            ' the new sections appear grouped by combination.
            For i2 = 0 To nL
                For i = 0 To nLinks
                    MOD_DesignSections.ADD_DesignSection(P3.DesignSections, lkArray(i) <> 0, P3)
                    ' The section just added is taken as the last index of P3.DesignSections and
                    ' is then configured through DS.
                    nD2 = P3.DesignSections.GetUpperBound(0)
                    DS(nD2).LinkToDesignSection = True
                    ' Every generated section, including those made from a linked child, is linked
                    ' to the root nDES, named "LC" with the combination index, a comma and the
                    ' source section's name, and set to use combination i2.
                    DS(nD2).LinkIndex = nDES
                    DS(nD2).Name = "LC" & CStr(i2) & ", " & P3.DesignSections(lkArray(i)).Name
                    DS(nD2).LoadCombinationIndex = i2
                    DS(nD2).UseLoadCombination = True
                Next i
            Next i2
            ' bSuccess is set only after the last section is added; an exception during the loop
            ' keeps the sections added so far but returns False.
            bSuccess = True
        Catch ex As Exception
        End Try
        Return bSuccess
    End Function

    ''' <summary>
    ''' Brings each section's combination choice in line with the current list. Indices above the
    ''' last combination are lowered to it, e.g. index 5 with three combinations becomes 2; with no
    ''' combinations each section stops using them and gets index -1. A negative index stays
    ''' negative because Math.Min keeps the smaller value, and any exception is swallowed.
    ''' </summary>
    Public Function LoadCombinations_ExamineDS(ByRef DS() As DesignSection, ByRef MyLC() As LoadCombination)
        Dim uB1, iDS As Integer
        Try
            uB1 = MyLC.GetUpperBound(0)
        Catch ex As Exception
            uB1 = -1
        End Try
        Try
            For iDS = 0 To DS.GetUpperBound(0)
                If uB1 >= 0 Then
                    DS(iDS).LoadCombinationIndex = Math.Min(uB1, DS(iDS).LoadCombinationIndex)
                Else
                    DS(iDS).UseLoadCombination = False
                    DS(iDS).LoadCombinationIndex = -1
                End If
            Next
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns the factor for line load MyIndex at stage MyN1 and appends its derivation to
    ''' EchoString, indented by MySpaceS. The result is F, LF_Favor, or 0 for an ignored load,
    ''' chosen by the design section's combination or by the automatic rules, and then divided by
    ''' StandardFactor when UseStandardFactorB is set.
    ''' </summary>
    Public Function LoadFactor_LineLoad(ByRef MyN1 As Integer, ByRef MyL As MOD_LineLoads.LineLoad, ByRef MyIndex As Integer,
               ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyST As MOD_StageClass.Stage,
               ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef SoilCase1 As Integer,
               ByRef EchoString As String, ByRef DR_Side As Integer,
               ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef MySpaceS As String) As Double
        Dim F As Double = 1.0
        Dim lcNum As Integer = -1
        Dim LF_Favor As Double = 1.0
        Dim MultiCodeC As Boolean = False
        Dim LoadFactor_Local As Double = 1.0
        Dim echo1 As String = ""
        Dim Xloc As Double
        Dim nLF, x As Integer
        Dim LoadTT As String
        ' The stage index is clamped to the load's per-stage arrays: with MyN1 = 7 and an IsActive
        ' upper bound of 4, stage 4's Z, Px and Pz are used here and in the automatic rules.
        Dim pX1 As Integer = Math.Min(MyN1, MyL.IsActive.GetUpperBound(0))
        LoadTT = MOD_LoadTypes.LoadType.QuickDescription(MyL.Type)
        echo1 += vbCrLf
        echo1 += MySpaceS & "* Stage: " & CStr(MyN1) & ", examine Line load " & CStr(MyIndex) & " at Elev. " & CStr(Math.Round(MyL.Z(pX1), 3)) & ", Px = " & CStr(Math.Round(MyL.Px(pX1), 3)) & ", Pz= " & _
            CStr(Math.Round(MyL.Pz(pX1), 3)) & vbCrLf
        'STEP 1: Evaluate Global Load Factors (no load combination in force)
        If MyST.SoilCode_Use = True Then
            MultiCodeC = True
            'Case-1 - multiple codes are used and soil code is defined at current stage)
            SetSoilCaseLoadFactors(MyL.Type, tempUserCode.S(SoilCase1), F, LF_Favor, False, False)
        ElseIf MyST.UseMultipleCodes = True Then
            MultiCodeC = True
            'Case-2: multiple codes are used and soil code is not defined at current stage - use global load factor defs
            SetSoilCaseLoadFactors(MyL.Type, tempUserCode.S(SoilCase1), F, LF_Favor, False, False)
        Else
            F = 1.0 'one code selected at "Options" dialog
        End If
        ' The default result is the unfavorable factor; the combination and automatic steps below
        ' may replace it.
        LoadFactor_Local = F
        ' The combination is consulted only when the section enables it and its index is not
        ' negative.
        If DS.UseLoadCombination = True And DS.LoadCombinationIndex >= 0 Then
            'Step 2: Examine Load combination factors
            Try
                nLF = LoadCombinations.GetUpperBound(0)
                lcNum = DS.LoadCombinationIndex
                ' An index past the last combination falls back to the automatic rules.
                If lcNum > nLF Then
                    echo1 += MySpaceS & "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist, combinations available are " & CStr(nLF) & vbCrLf
                    echo1 += MySpaceS & "* Normal load factors used, with automatic selection." & vbCrLf
                    GoTo Step3
                End If
                ' Behave values outside the four ItemBehave codes match no case and flow past End
                ' Select into Step3 as automatic. A Nothing LoadCombinations or a MyIndex beyond
                ' LineLoadFactors throws, and the catch also sends control to Step3.
                Select Case LoadCombinations(lcNum).LineLoadFactors(MyIndex).Behave
                    Case CInt(ItemBehave.AlwaysIgnore)
                        LoadFactor_Local = 0.0
                        echo1 += MySpaceS & "*Load is ignored in load combination " & CStr(lcNum) & ". LF= 0" & vbCrLf
                        GoTo Step4
                    ' Unfavorable keeps F and favorable takes LF_Favor; both skip the automatic
                    ' rules and go straight to standardization, as does Ignore with 0.
                    Case CInt(ItemBehave.AlwaysUnfavorable)
                        LoadFactor_Local = F
                        echo1 += MySpaceS & "* Load is treated as unfavorable" & LoadTT & " in load combination " & CStr(lcNum) & _
                            ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysFavorable)
                        LoadFactor_Local = LF_Favor
                        echo1 += MySpaceS & "* Load is treated as favorable " & LoadTT & " in load combination " & CStr(lcNum) & _
                            ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysAutomatic)
                        echo1 += MySpaceS & "* Load is treated automatically in load combination " & CStr(lcNum) & "." & vbCrLf
                        GoTo Step3
                End Select
            Catch ex As Exception
                echo1 += MySpaceS & "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist." & vbCrLf
                echo1 += MySpaceS & "* Normal load factors used, with automatic selection." & vbCrLf
                GoTo Step3
            End Try
        End If
' Automatic choice: a load on the wall, or off the wall with Pz = 0, is judged by the sign of Px;
' an off-wall load with nonzero Pz is judged by its position at Step3b. DR_Side > 0 means the
' excavation is on the left, as the trace text states.
Step3:
        'Case-3: Auto factors
        If MyL.IsOnWall = True Then
            echo1 += MySpaceS & "* load is on wall" & vbCrLf
        ElseIf MyL.Pz(pX1) <> 0 Then
            GoTo Step3b
        End If
        ' Excavation on the left: Px > 0 is favorable, Px < 0 unfavorable, and Px = 0 changes
        ' nothing, leaving F from the earlier steps. Excavation on the right: Px >= 0 is
        ' unfavorable and Px < 0 favorable.
        If DR_Side > 0 Then
            If MyL.Px(pX1) > 0 Then
                LoadFactor_Local = LF_Favor
                echo1 += MySpaceS & "* Auto Procedure: Excavation on the left, load is pushing to the left. Load is treated as favorable" & LoadTT & _
                    " LF=" & CStr(LoadFactor_Local) & vbCrLf
            ElseIf MyL.Px(pX1) < 0 Then
                LoadFactor_Local = F
                echo1 += MySpaceS & "* Auto Procedure: Excavation on the left, load is pushing to the right. Load is treated as unfavorable" & LoadTT & _
                    " LF=" & CStr(LoadFactor_Local) & vbCrLf
            End If
        Else
            If MyL.Px(pX1) >= 0 Then
                LoadFactor_Local = F
                echo1 += MySpaceS & "* Auto Procedure: Excavation on the right, load is pushing to the right. Load is treated as unfavorable" & LoadTT & _
                    " LF=" & CStr(LoadFactor_Local) & vbCrLf
            ElseIf MyL.Px(pX1) < 0 Then
                LoadFactor_Local = LF_Favor
                echo1 += MySpaceS & "* Auto Procedure: Excavation on the right, load is pushing to the left. Load is treated as favorable" & LoadTT & _
                    " LF=" & CStr(LoadFactor_Local) & vbCrLf
            End If
        End If
        GoTo Step4
Step3b:
        ' The reference x is the last point of the stage's SurfaceL; an empty SurfaceL makes the
        ' index -1 and throws, uncaught here. With the reference at 0 and DR_Side = 1, a load at X
        ' = -2 gets LF_Favor and one at X = 3 gets F; with DR_Side <= 0 the outcomes swap.
        x = MyST.SurfaceL.GetUpperBound(0)
        Xloc = MyST.SurfaceL(x).X
        If DR_Side > 0 Then
            If MyL.X <= Xloc Then
                LoadFactor_Local = LF_Favor
                echo1 += MySpaceS & "* Auto Procedure: Excavation on the left, load is on left side. Load is treated as favorable" & LoadTT & _
                    " LF=" & CStr(LoadFactor_Local) & vbCrLf
            Else
                LoadFactor_Local = F
                echo1 += MySpaceS & "* Auto Procedure: Excavation on the left, load is on right side. Load is treated as unfavorable" & LoadTT & _
                    " LF=" & CStr(LoadFactor_Local) & vbCrLf
            End If
        Else
            If MyL.X <= Xloc Then
                LoadFactor_Local = F
                echo1 += MySpaceS & "* Auto Procedure: Excavation on the right, load is on left side. Load is treated as unfavorable" & LoadTT & _
                    " LF=" & CStr(LoadFactor_Local) & vbCrLf
            Else
                LoadFactor_Local = LF_Favor
                echo1 += MySpaceS & "* Auto Procedure: Excavation on the right, load is on right. Load is treated as favorable" & LoadTT & _
                        " LF=" & CStr(LoadFactor_Local) & vbCrLf
            End If
        End If
Step4:
        ' Standardization divides whatever factor was chosen, including an ignored load's 0: 1.35
        ' over a standard of 1.35 gives 1.0, and a favorable 1.0 gives about 0.741. A
        ' StandardFactor of 0 yields Infinity or NaN rather than an exception, as Double division
        ' does.
        If UseStandardFactorB Then
            Dim F2 As Double = LoadFactor_Local
            LoadFactor_Local /= StandardFactor
            echo1 += MySpaceS & "* Load factors standardized by LF= LFbase / LFstandard = " & CStr(Math.Round(F2, 3)) & "/" & CStr(Math.Round(StandardFactor, 3)) & "= " & CStr(Math.Round(LoadFactor_Local, 3)) & vbCrLf
        End If
        echo1 += MySpaceS & "***** END determination of load factors for line load " & CStr(MyIndex) & vbCrLf & vbCrLf
        ' The trace is appended, so several loads can add to one EchoString across calls.
        EchoString += echo1
        Return LoadFactor_Local
    End Function

    ''' <summary>
    ''' Applies the line-load steps to strip surcharge MyIndex, with three differences: a preset
    ''' LoadCalcType can fix the factor before the combination is read, the trace is written only
    ''' when OptionIgnoreParatieCommentsB is False, and with OptRecordXML each decision is also
    ''' recorded in MyXML. The automatic rule uses the summed Qx of both points for on-wall strips
    ''' and the first point's x otherwise.
    ''' </summary>
    Public Function LoadFactor_StripSurcharge(ByRef MyN1 As Integer, ByRef MyL As Surcharge, ByRef MyIndex As Integer,
                        ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyST As MOD_StageClass.Stage,
                        ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef SoilCase1 As Integer,
                        ByRef EchoString As String, ByRef DR_Side As Integer,
                        ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, Optional ByRef MySpaceS As String = "",
                        Optional ByRef OptRecordXML As Boolean = False, Optional ByRef MyXML As MOD_XmlResults.MyXML_Result = Nothing) As Double
        Dim F As Double = 1.0
        Dim lcNum As Integer = -1
        Dim LF_Favor As Double = 1.0
        Dim MultiCodeC As Boolean = False
        Dim LoadFactor_Local As Double = 1.0
        Dim echo1 As String
        Dim Xloc1, Local_Q As Double
        Dim nLF, x As Integer
        Dim LoadTT As String
        ' pX1 clamps the stage to the surcharge's per-stage arrays; z, Qx and Qz are indexed by
        ' point (0 or 1) and by stage, while x is indexed by point only.
        Dim pX1 As Integer = Math.Min(MyN1, MyL.IsActive.GetUpperBound(0))
        LoadTT = MOD_LoadTypes.LoadType.LoadType_Describe(MyL.Type)
        ' With OptionIgnoreParatieCommentsB set, echo1 stays Nothing and EchoString gains no text
        ' from this call.
        If OptionIgnoreParatieCommentsB = False Then
            echo1 += vbCrLf
            echo1 += MySpaceS & "* Stage: " & CStr(MyN1) & ", examine surcharge load " & CStr(MyIndex) & _
                " 1st point at Elev. " & CStr(Math.Round(MyL.z(0, pX1), 3)) & ", x= " & CStr(Math.Round(MyL.x(0), 3)) & _
                ", qx = " & CStr(Math.Round(MyL.Qx(0, pX1), 3)) & ", qz= " & CStr(Math.Round(MyL.Qz(0, pX1), 3)) & _
                vbCrLf
            echo1 += MySpaceS & "*                                   2nd point at Elev. " & CStr(Math.Round(MyL.z(1, pX1), 3)) & _
                ", x= " & CStr(Math.Round(MyL.x(1), 3)) & ", qx = " & CStr(Math.Round(MyL.Qx(1, pX1), 3)) & _
                        ", qz= " & CStr(Math.Round(MyL.Qz(1, pX1), 3)) & _
                        vbCrLf
        End If
        ' MyXML is used whenever OptRecordXML is True, so callers that set the flag supply a
        ' results object as well.
        If OptRecordXML Then
            MyXML.Add_SimpleText("Strip surcharge " & MyL.Name & " is a " & LoadTT)
        End If
        'STEP 1: Evaluate Global Load Factors (no load combination in force)
        If MyST.SoilCode_Use = True Then
            MultiCodeC = True
            'Case-1 - multiple codes are used and soil code is defined at current stage)
            SetSoilCaseLoadFactors(MyL.Type, tempUserCode.S(SoilCase1), F, LF_Favor, False, False)
        ElseIf MyST.UseMultipleCodes = True Then
            MultiCodeC = True
            'Case-2: multiple codes are used and soil code is not defined at current stage - use global load factor defs
            SetSoilCaseLoadFactors(MyL.Type, tempUserCode.S(SoilCase1), F, LF_Favor, False, False)
        Else
            F = 1.0 'one code selected at "Options" dialog
        End If
        ' As for line loads, F is the starting result; with a single code it is 1.0.
        LoadFactor_Local = F
        'Step 1B Quick analysis of load direction - should load even be included in analysis
        If MyL.LoadCalcType > 0 Then
            Select Case MyL.LoadCalcType
                Case 1
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("Load is set as unfavorable, LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (treated as unfavorable " & LoadTT & ")")
                    End If
                    GoTo Step4
                Case 2
                    LoadFactor_Local = LF_Favor
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("Load is set as favorable, LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (treated as favorable " & LoadTT & ")")
                    End If
                    GoTo Step4
                    'Case 3. load is ignored (removed from analysis) - this is done at a more global level prior to individual load factors being assigned
            End Select
        End If
        'Step 2: Examine Load combination factors
        If DS.UseLoadCombination = True And DS.LoadCombinationIndex >= 0 Then
            Try
                ' Combination entries come from SurchargeFactors, indexed by the surcharge's
                ' position in the section's list, the same array
                ' Generate_LoadCombinationPermutations fills through PassToBehavior type 1.
                nLF = LoadCombinations.GetUpperBound(0)
                lcNum = DS.LoadCombinationIndex
                If lcNum > nLF Then
                    If OptionIgnoreParatieCommentsB = False Then
                        echo1 += MySpaceS & "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist, combinations available are " & CStr(nLF) & vbCrLf
                        echo1 += MySpaceS & "* Normal load factors used, with automatic selection." & vbCrLf
                    End If
                    GoTo Step3
                End If
                ' As with line loads, an unknown Behave falls through to Step3 and an exception
                ' while reading the entry is caught and also sent there.
                Select Case LoadCombinations(lcNum).SurchargeFactors(MyIndex).Behave
                    Case CInt(ItemBehave.AlwaysIgnore)
                        LoadFactor_Local = 0.0
                        If OptionIgnoreParatieCommentsB = False Then echo1 += MySpaceS & "*Load is ignored in load combination " & CStr(lcNum) & ". LF= 0" & vbCrLf
                        If OptRecordXML Then
                            MyXML.Add_SimpleEqual("Load is ignored in load combination " & CStr(lcNum) & ", LF", MyIndex, "0", " ")
                        End If
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysUnfavorable)
                        LoadFactor_Local = F
                        If OptionIgnoreParatieCommentsB = False Then echo1 += MySpaceS & "* Load is treated as unfavorable" & LoadTT & _
                            " in load combination " & CStr(lcNum) & ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        If OptRecordXML Then
                            MyXML.Add_SimpleEqual("Load is treated as unfavorable in load combination " & CStr(lcNum) & ", LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (" & LoadTT & ")")
                        End If
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysFavorable)
                        LoadFactor_Local = LF_Favor
                        If OptionIgnoreParatieCommentsB = False Then echo1 += MySpaceS & "* Load is treated as favorable " & LoadTT & _
                            " in load combination " & CStr(lcNum) & ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        If OptRecordXML Then
                            MyXML.Add_SimpleEqual("Load is treated as favorable in load combination " & CStr(lcNum) & ", LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (" & LoadTT & ")")
                        End If
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysAutomatic)
                        If OptionIgnoreParatieCommentsB = False Then
                            echo1 += MySpaceS & "* Load is treated automatically in load combination " & CStr(lcNum) & "." & vbCrLf
                        End If
                        GoTo Step3
                End Select
            Catch ex As Exception
                If OptionIgnoreParatieCommentsB = False Then
                    echo1 += MySpaceS & "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist." & vbCrLf
                    echo1 += MySpaceS & "* Normal load factors used, with automatic selection." & vbCrLf
                End If
                GoTo Step3
            End Try
        End If
Step3:
        If MyL.IsOnWall = True Then
            ' Qx at the two points are summed, so a strip with 5 and -2 counts as +3. A zero sum
            ' is unfavorable on both sides; otherwise a positive sum is favorable with the
            ' excavation on the left and unfavorable with it on the right.
            Local_Q = MyL.Qx(0, pX1) + MyL.Qx(1, pX1) 'qx vector will be alligned with lat pressure
            If DR_Side > 0 Then
                If Local_Q > 0 Then
                    LoadFactor_Local = LF_Favor
                    If OptionIgnoreParatieCommentsB = False Then echo1 += MySpaceS & "* Auto Procedure: Excavation on the left, load is pushing to the left. Load is treated as favorable" & LoadTT & _
                        " LF=" & CStr(LoadFactor_Local) & vbCrLf
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("Excavation on the left, load is pushing to the left, LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (treated as favorable " & LoadTT & ")")
                    End If
                Else
                    LoadFactor_Local = F
                    If OptionIgnoreParatieCommentsB = False Then echo1 += MySpaceS & "* Auto Procedure: Excavation on the left, load is pushing to the right. Load is treated as unfavorable" & LoadTT & _
                        " LF=" & CStr(LoadFactor_Local) & vbCrLf
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("Excavation on the left, load is pushing to the right, LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (treated as unfavorable " & LoadTT & ")")
                    End If
                End If
            Else
                If Local_Q >= 0 Then
                    LoadFactor_Local = F
                    If OptionIgnoreParatieCommentsB = False Then echo1 += MySpaceS & "* Auto Procedure: Excavation on the right, load is pushing to the right. Load is treated as unfavorable" & LoadTT & _
                        " LF=" & CStr(LoadFactor_Local) & vbCrLf
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("Excavation on the right, load is pushing to the right, LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (treated as unfavorable " & LoadTT & ")")
                    End If
                Else
                    LoadFactor_Local = LF_Favor
                    If OptionIgnoreParatieCommentsB = False Then echo1 += MySpaceS & "* Auto Procedure: Excavation on the right, load is pushing to the left. Load is treated as favorable" & LoadTT & _
                        " LF=" & CStr(LoadFactor_Local) & vbCrLf
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("Excavation on the right, load is pushing to the left, LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (treated as favorable " & LoadTT & ")")
                    End If
                End If
            End If
            GoTo Step4
        Else
            ' Off-wall strips are judged by their first point x(0) against the last SurfaceL
            ' point, with the same side rule as the line-load position test; the second point does
            ' not enter the decision.
            x = MyST.SurfaceL.GetUpperBound(0)
            Xloc1 = MyST.SurfaceL(x).X
            If DR_Side > 0 Then
                If MyL.x(0) <= Xloc1 Then
                    LoadFactor_Local = LF_Favor
                    If OptionIgnoreParatieCommentsB = False Then
                        echo1 += MySpaceS & "* Auto Procedure: Excavation on the left, load is on left side. Load is treated as favorable" & LoadTT & _
                                    " LF=" & CStr(LoadFactor_Local) & vbCrLf
                    End If
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("Excavation on the left, load is on left side, LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (treated as favorable " & LoadTT & ")")
                    End If
                Else
                    LoadFactor_Local = F
                    If OptionIgnoreParatieCommentsB = False Then
                        echo1 += MySpaceS & "* Auto Procedure: Excavation on the left, load is on right side. Load is treated as unfavorable" & LoadTT & _
                            " LF=" & CStr(LoadFactor_Local) & vbCrLf
                    End If
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("Excavation on the left, load is pushing to the right, LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (treated as unfavorable " & LoadTT & ")")
                    End If
                End If
            Else
                If MyL.x(0) <= Xloc1 Then
                    LoadFactor_Local = F
                    If OptionIgnoreParatieCommentsB = False Then
                        echo1 += MySpaceS & "* Auto Procedure: Excavation on the right, load is on left side. Load is treated as unfavorable" & LoadTT & _
                                " LF=" & CStr(LoadFactor_Local) & vbCrLf
                    End If
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("Excavation on the right, load is on left side, LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (treated as unfavorable " & LoadTT & ")")
                    End If
                Else
                    LoadFactor_Local = LF_Favor
                    If OptionIgnoreParatieCommentsB = False Then
                        echo1 += MySpaceS & "* Auto Procedure: Excavation on the right, load is on right. Load is treated as favorable" & LoadTT & _
                            " LF=" & CStr(LoadFactor_Local) & vbCrLf
                    End If
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("Excavation on the right, load is on right side, LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (treated as favorable " & LoadTT & ")")
                    End If
                End If
            End If
        End If
Step4:
        ' Standardization matches the line-load case; with OptRecordXML the fraction is also
        ' written to MyXML with the base and standard factors rounded to three decimals.
        If UseStandardFactorB Then
            Dim F2 As Double = LoadFactor_Local
            LoadFactor_Local = F2 / StandardFactor
            If OptionIgnoreParatieCommentsB = False Then
                echo1 += MySpaceS & "* Load factors standardized by LF= LFbase / LFstandard = " & CStr(Math.Round(F2, 3)) & "/" & CStr(Math.Round(StandardFactor, 3)) & "= " & CStr(Math.Round(LoadFactor_Local, 3)) & vbCrLf
            End If
            If OptRecordXML Then
                MyXML.Add_TwoParameterFractionExtended("LF", "standardized", "LF", MyIndex, "", "LF", "standard", "", CStr(Math.Round(LoadFactor_Local, 3)), " (due to design approach or load combination)", Math.Round(F2, 3), 1, 1, Math.Round(StandardFactor, 3))
            End If
        End If
        If OptionIgnoreParatieCommentsB = False Then
            echo1 += MySpaceS & "***** END determination of load factors for strip surcharge load " & CStr(MyIndex) & vbCrLf & _
                vbCrLf
        End If
        ' Like the line-load version, the trace is appended to EchoString rather than replacing
        ' it.
        EchoString += echo1
        Return LoadFactor_Local
    End Function

    ''' <summary>
    ''' Strip-surcharge factor whose automatic rule looks only at the vertical pressure: there is no
    ''' LoadCalcType preset and no wall or position test. UnfavorableDown tells which vertical sense
    ''' is unfavorable for the calculation the caller is checking.
    ''' </summary>
    Public Function LoadFactor_StripSurchargeVerticalDirection(ByRef MyN1 As Integer, ByRef MyL As Surcharge, ByRef MyIndex As Integer,
                        ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyST As MOD_StageClass.Stage,
                        ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef SoilCase1 As Integer,
                        ByRef EchoString As String, ByRef UnfavorableDown As Boolean,
                        ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef MySpaceS As String,
                        ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
        Dim F As Double = 1.0
        Dim lcNum As Integer = -1
        Dim LF_Favor As Double = 1.0
        Dim MultiCodeC As Boolean = False
        Dim LoadFactor_Local As Double = 1.0
        Dim echo1 As String = ""
        Dim TOTAL_Q As Double
        Dim nLF As Integer
        Dim LoadTT As String
        ' MinP clamps the stage to the surcharge's per-stage arrays in the same way as pX1 in the
        ' horizontal version.
        Dim MinP As Integer = Math.Min(MyN1, MyL.IsActive.GetUpperBound(0))
        LoadTT = MOD_LoadTypes.LoadType.LoadType_Describe(MyL.Type)
        If OptionIgnoreParatieCommentsB = False Then
            echo1 += vbCrLf
            echo1 += MySpaceS & "* Stage: " & CStr(MyN1) & ", examine surcharge load " & CStr(MyIndex) & _
                " 1st point at Elev. " & CStr(Math.Round(MyL.z(0, MinP), 3)) & ", x= " & CStr(Math.Round(MyL.x(0), 3)) & _
                ", qx = " & CStr(Math.Round(MyL.Qx(0, MinP), 3)) & ", qz= " & CStr(Math.Round(MyL.Qz(0, MinP), 3)) & _
                vbCrLf
            echo1 += MySpaceS & "*                                   2nd point at Elev. " & CStr(Math.Round(MyL.z(1, MinP), 3)) & _
                ", x= " & CStr(Math.Round(MyL.x(1), 3)) & ", qx = " & CStr(Math.Round(MyL.Qx(1, MinP), 3)) & _
                        ", qz= " & CStr(Math.Round(MyL.Qz(1, MinP), 3)) & _
                        vbCrLf
        End If
        If OptRecordXML Then
            MyXML.Add_SimpleText("Strip surcharge " & MyL.Name & " is a " & LoadTT)
        End If
        'STEP 1: Evaluate Global Load Factors (no load combination in force)
        If MyST.SoilCode_Use = True Then
            MultiCodeC = True
            'Case-1 - multiple codes are used and soil code is defined at current stage)
            SetSoilCaseLoadFactors(MyL.Type, tempUserCode.S(SoilCase1), F, LF_Favor, False, False)
        ElseIf MyST.UseMultipleCodes = True Then
            MultiCodeC = True
            'Case-2: multiple codes are used and soil code is not defined at current stage - use global load factor defs
            SetSoilCaseLoadFactors(MyL.Type, tempUserCode.S(SoilCase1), F, LF_Favor, False, False)
        Else
            F = 1.0 'one code selected at "Options" dialog
        End If
        LoadFactor_Local = F
        'Step 2: Examine Load combination factors
        If DS.UseLoadCombination = True And DS.LoadCombinationIndex >= 0 Then
            Try
                nLF = LoadCombinations.GetUpperBound(0)
                lcNum = DS.LoadCombinationIndex
                If lcNum > nLF Then
                    If OptionIgnoreParatieCommentsB = False Then
                        echo1 += MySpaceS & "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist, combinations available are " & CStr(nLF) & vbCrLf
                        echo1 += MySpaceS & "* Normal load factors used, with automatic selection." & vbCrLf
                    End If
                    GoTo Step3
                End If
                ' Uses the same SurchargeFactors entry as LoadFactor_StripSurcharge, so one
                ' combination setting governs a strip in both the horizontal and the vertical
                ' check.
                Select Case LoadCombinations(lcNum).SurchargeFactors(MyIndex).Behave
                    Case CInt(ItemBehave.AlwaysIgnore)
                        LoadFactor_Local = 0.0
                        If OptionIgnoreParatieCommentsB = False Then echo1 += MySpaceS & "*Load is ignored in load combination " & CStr(lcNum) & ". LF= 0" & vbCrLf
                        If OptRecordXML Then
                            MyXML.Add_SimpleEqual("Load is ignored in load combination " & CStr(lcNum) & ", LF", MyIndex, "0", " ")
                        End If
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysUnfavorable)
                        LoadFactor_Local = F
                        If OptionIgnoreParatieCommentsB = False Then echo1 += MySpaceS & "* Load is treated as unfavorable" & LoadTT & _
                            " in load combination " & CStr(lcNum) & ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        If OptRecordXML Then
                            MyXML.Add_SimpleEqual("Load is treated as unfavorable in load combination " & CStr(lcNum) & ", LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (" & LoadTT & ")")
                        End If
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysFavorable)
                        LoadFactor_Local = LF_Favor
                        If OptionIgnoreParatieCommentsB = False Then echo1 += MySpaceS & "* Load is treated as favorable " & LoadTT & _
                            " in load combination " & CStr(lcNum) & ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        If OptRecordXML Then
                            MyXML.Add_SimpleEqual("Load is treated as favorable in load combination " & CStr(lcNum) & ", LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (" & LoadTT & ")")
                        End If
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysAutomatic)
                        If OptionIgnoreParatieCommentsB = False Then
                            echo1 += MySpaceS & "* Load is treated automatically in load combination " & CStr(lcNum) & "." & vbCrLf
                        End If
                        GoTo Step3
                End Select
            Catch ex As Exception
                If OptionIgnoreParatieCommentsB = False Then
                    echo1 += MySpaceS & "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist." & vbCrLf
                    echo1 += MySpaceS & "* Normal load factors used, with automatic selection." & vbCrLf
                End If
                GoTo Step3
            End Try
        End If
Step3:
        'Filter for surcharge load combination initiation - this is set up at "Design DS" routine
        'Case-3: AutoFactor Procedure
        TOTAL_Q = MyL.Qz(0, MinP) + MyL.Qz(1, MinP)
        If UnfavorableDown Then
            If TOTAL_Q >= 0 Then
                LoadFactor_Local = F
                If OptionIgnoreParatieCommentsB = False Then echo1 += MySpaceS & "* Auto Procedure: Unfavorable dir downwards, load is pushing down. Load is treated as unfavorable" & LoadTT & _
                    " LF=" & CStr(LoadFactor_Local) & vbCrLf
                If OptRecordXML Then
                    MyXML.Add_SimpleEqual("Unfavorable dir downwards, load is pushing down, LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (treated as unfavorable " & LoadTT & ")")
                End If
            Else
                LoadFactor_Local = LF_Favor
                If OptionIgnoreParatieCommentsB = False Then echo1 += MySpaceS & "* Auto Procedure: Unfavorable dir downwards, load is pushing upwards. Load is treated as favorable" & LoadTT & _
                    " LF=" & CStr(LoadFactor_Local) & vbCrLf
                If OptRecordXML Then
                    MyXML.Add_SimpleEqual("Unfavorable dir downwards, load is pushing upwards, LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (treated as favorable " & LoadTT & ")")
                End If
            End If
        Else
            If TOTAL_Q > 0 Then
                LoadFactor_Local = LF_Favor
                If OptionIgnoreParatieCommentsB = False Then echo1 += MySpaceS & "* Auto Procedure: Unfavorable dir upwards, load is pushing upwards. Load is treated as favorable" & LoadTT & _
                    " LF=" & CStr(LoadFactor_Local) & vbCrLf
                If OptRecordXML Then
                    MyXML.Add_SimpleEqual("Unfavorable dir upwards, load is pushing upwards, LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (treated as favorable " & LoadTT & ")")
                End If
            Else
                LoadFactor_Local = F
                If OptionIgnoreParatieCommentsB = False Then echo1 += MySpaceS & "* Auto Procedure: Unfavorable dir upwards, load is pushing down. Load is treated as unfavorable" & LoadTT & _
                    " LF=" & CStr(LoadFactor_Local) & vbCrLf
                If OptRecordXML Then
                    MyXML.Add_SimpleEqual("Unfavorable dir upwards, load is pushing down, LF", MyIndex, CStr(Math.Round(LoadFactor_Local, 3)), " (treated as unfavorable " & LoadTT & ")")
                End If
            End If
        End If
        'Step 4: standard factor burn off
Step4:
        ' As in the other functions, an ignored load stays 0 after division by StandardFactor.
        If UseStandardFactorB Then
            Dim F2 As Double = LoadFactor_Local
            LoadFactor_Local = F2 / StandardFactor
            If OptionIgnoreParatieCommentsB = False Then
                echo1 += MySpaceS & "* Load factors standardized by LF= LFbase / LFstandard = " & CStr(Math.Round(F2, 3)) & "/" & CStr(Math.Round(StandardFactor, 3)) & "= " & CStr(Math.Round(LoadFactor_Local, 3)) & vbCrLf
            End If
            If OptRecordXML Then
                MyXML.Add_TwoParameterFractionExtended("LF", "standardized", "LF", MyIndex, "", "LF", "standard", "", CStr(Math.Round(LoadFactor_Local, 3)), " (due to design approach or load combination)", Math.Round(F2, 3), 1, 1, Math.Round(StandardFactor, 3))
            End If
        End If
        If OptionIgnoreParatieCommentsB = False Then
            echo1 += MySpaceS & "***** END determination of load factors for strip surcharge load " & CStr(MyIndex) & vbCrLf & _
                vbCrLf
        End If
        EchoString += echo1
        Return LoadFactor_Local
    End Function

    ''' <summary>
    ''' Footing factor computed with the same steps, treating the footing as a permanent load: the
    ''' multi-code branches read F_LP and F_LPfavor of the soil case directly instead of calling
    ''' SetSoilCaseLoadFactors. The automatic rule compares the footing's x with the last SurfaceL
    ''' point, and the trace has no MySpaceS indentation or XML recording.
    ''' </summary>
    Public Function LoadFactor_Footing(ByRef MyN1 As Integer, ByRef MyL As Footing, ByRef MyIndex As Integer,
               ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyST As MOD_StageClass.Stage,
               ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef SoilCase1 As Integer,
               ByRef EchoString As String, ByRef DR_Side As Integer,
               ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double) As Double
        Dim F As Double = 1.0
        Dim lcNum As Integer = -1
        Dim LF_Favor As Double = 1.0
        Dim MultiCodeC As Boolean = False
        Dim LoadFactor_Local As Double = 1.0
        Dim echo1 As String = ""
        Dim Xloc1 As Double
        Dim nLF, x As Integer
        Dim LoadTT As String = ""
        ' pX1 only selects which stage's z and P appear in the trace; the side test below uses the
        ' footing's fixed x.
        Dim pX1 As Integer = Math.Min(MyN1, MyL.IsActive.GetUpperBound(0))
        echo1 += vbCrLf
        echo1 += "* Stage: " & CStr(MyN1) & ", examine footing " & CStr(MyIndex) & ", name:" & MyL.Name & " at Elev. " & CStr(Math.Round(MyL.z(pX1), 3)) & _
                 ", x = " & CStr(Math.Round(MyL.x, 3)) & ", y = " & CStr(Math.Round(MyL.y, 3)) & ", P= " & CStr(Math.Round(MyL.P(pX1), 3)) & vbCrLf
        LoadTT = " permanent load"
        'STEP 1: Evaluate Global Load Factors (no load combination in force)
        If MyST.SoilCode_Use = True Then
            MultiCodeC = True
            'Case-1 - multiple codes are used and soil code is defined at current stage)
            F = tempUserCode.S(SoilCase1).F_LP
            LF_Favor = tempUserCode.S(SoilCase1).F_LPfavor
        ElseIf MyST.UseMultipleCodes = True Then
            MultiCodeC = True
            'Case-2: multiple codes are used and soil code is not defined at current stage - use global load factor defs
            F = tempUserCode.S(SoilCase1).F_LP
            LF_Favor = tempUserCode.S(SoilCase1).F_LPfavor
        Else
            F = 1.0 'one code selected at "Options" dialog
        End If
        LoadFactor_Local = F
        'Step 2: Examine Load combination factors
        If DS.UseLoadCombination = True And DS.LoadCombinationIndex >= 0 Then
            Try
                nLF = LoadCombinations.GetUpperBound(0)
                lcNum = DS.LoadCombinationIndex
                If lcNum > nLF Then
                    echo1 += "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist, combinations available are " & CStr(nLF) & vbCrLf
                    echo1 += "* Normal load factors used, with automatic selection." & vbCrLf
                    GoTo Step3
                End If
                ' FootingFactors is indexed by the project-wide footing list, not by the section's
                ' loads, matching how ResetLocalLoadItems sizes it.
                Select Case LoadCombinations(lcNum).FootingFactors(MyIndex).Behave
                    Case CInt(ItemBehave.AlwaysIgnore)
                        LoadFactor_Local = 0.0
                        echo1 += "*Footing load is ignored in load combination " & CStr(lcNum) & ". LF= 0" & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysUnfavorable)
                        LoadFactor_Local = F
                        echo1 += "* Footing load is treated as unfavorable in load combination " & CStr(lcNum) & _
                            ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysFavorable)
                        LoadFactor_Local = LF_Favor
                        echo1 += "* Footing load is treated as favorable  in load combination " & CStr(lcNum) & _
                            ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysAutomatic)
                        echo1 += "* Footing load is treated automatically in load combination " & CStr(lcNum) & "." & vbCrLf
                        GoTo Step3
                End Select
            Catch ex As Exception
                echo1 += "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist." & vbCrLf
                echo1 += "* Normal load factors used, with automatic selection." & vbCrLf
                GoTo Step3
            End Try
        End If
Step3:
        ' The x of the last SurfaceL point is the divide: with the excavation on the left a
        ' footing at or left of it is favorable and one to its right unfavorable; with the
        ' excavation on the right these swap.
        x = MyST.SurfaceL.GetUpperBound(0)
        Xloc1 = MyST.SurfaceL(x).X
        If DR_Side > 0 Then
            If MyL.x <= Xloc1 Then
                LoadFactor_Local = LF_Favor
                echo1 += "* Auto Procedure: Excavation on the left, footing is on left side. Load is treated as favorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            Else
                LoadFactor_Local = F
                echo1 += "* Auto Procedure: Excavation on the left, footing is on right side. Load is treated as unfavorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            End If
        Else
            If MyL.x <= Xloc1 Then
                LoadFactor_Local = F
                echo1 += "* Auto Procedure: Excavation on the right, footing is on left side. Load is treated as unfavorable" & LoadTT & _
                        " LF=" & CStr(LoadFactor_Local) & vbCrLf
            Else
                LoadFactor_Local = LF_Favor
                echo1 += "* Auto Procedure: Excavation on the right, footing is on right. Load is treated as favorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            End If
        End If
Step4:
        If UseStandardFactorB Then
            Dim F2 As Double = LoadFactor_Local
            LoadFactor_Local /= StandardFactor
            echo1 += "* Load factors standardized by LF= LFbase / LFstandard = " & CStr(Math.Round(F2, 3)) & "/" & CStr(Math.Round(StandardFactor, 3)) & "= " & CStr(Math.Round(LoadFactor_Local, 3)) & vbCrLf
        End If
        echo1 += "***** END determination of load factors for line load " & CStr(MyIndex) & vbCrLf & vbCrLf
        EchoString += echo1
        Return LoadFactor_Local
    End Function

    ''' <summary>
    ''' Overload that takes the footing's horizontal position from FootingCenterX instead of MyL.x;
    ''' everything else matches the first LoadFactor_Footing, so the caller decides which point of
    ''' the footing sets its side.
    ''' </summary>
    Public Function LoadFactor_Footing(ByRef MyN1 As Integer, ByRef MyL As Footing, ByRef MyIndex As Integer,
               ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyST As MOD_StageClass.Stage,
               ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef SoilCase1 As Integer,
               ByRef EchoString As String, ByRef DR_Side As Integer,
               ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double,
               FootingCenterX As Double) As Double
        Dim F As Double = 1.0
        Dim lcNum As Integer = -1
        Dim LF_Favor As Double = 1.0
        Dim MultiCodeC As Boolean = False
        Dim LoadFactor_Local As Double = 1.0
        Dim echo1 As String
        Dim Xloc1 As Double
        Dim nLF, x As Integer
        Dim LoadTT As String
        Dim pX1 As Integer = Math.Min(MyN1, MyL.IsActive.GetUpperBound(0))
        echo1 += vbCrLf
        echo1 += "* Stage: " & CStr(MyN1) & ", examine footing " & CStr(MyIndex) & ", name:" & MyL.Name & " at Elev. " & CStr(Math.Round(MyL.z(pX1), 3)) & _
                 ", x = " & CStr(Math.Round(MyL.x, 3)) & ", y = " & CStr(Math.Round(MyL.y, 3)) & ", P= " & CStr(Math.Round(MyL.P(pX1), 3)) & vbCrLf
        LoadTT = " permanent load"
        'STEP 1: Evaluate Global Load Factors (no load combination in force)
        If MyST.SoilCode_Use = True Then
            MultiCodeC = True
            'Case-1 - multiple codes are used and soil code is defined at current stage)
            F = tempUserCode.S(SoilCase1).F_LP
            LF_Favor = tempUserCode.S(SoilCase1).F_LPfavor
        ElseIf MyST.UseMultipleCodes = True Then
            MultiCodeC = True
            'Case-2: multiple codes are used and soil code is not defined at current stage - use global load factor defs
            F = tempUserCode.S(SoilCase1).F_LP
            LF_Favor = tempUserCode.S(SoilCase1).F_LPfavor
        Else
            F = 1.0 'one code selected at "Options" dialog
        End If
        LoadFactor_Local = F
        'Step 2: Examine Load combination factors
        If DS.UseLoadCombination = True And DS.LoadCombinationIndex >= 0 Then
            Try
                nLF = LoadCombinations.GetUpperBound(0)
                lcNum = DS.LoadCombinationIndex
                If lcNum > nLF Then
                    echo1 += "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist, combinations available are " & CStr(nLF) & vbCrLf
                    echo1 += "* Normal load factors used, with automatic selection." & vbCrLf
                    GoTo Step3
                End If
                Select Case LoadCombinations(lcNum).FootingFactors(MyIndex).Behave
                    Case CInt(ItemBehave.AlwaysIgnore)
                        LoadFactor_Local = 0.0
                        echo1 += "*Footing load is ignored in load combination " & CStr(lcNum) & ". LF= 0" & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysUnfavorable)
                        LoadFactor_Local = F
                        echo1 += "* Footing load is treated as unfavorable in load combination " & CStr(lcNum) & _
                            ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysFavorable)
                        LoadFactor_Local = LF_Favor
                        echo1 += "* Footing load is treated as favorable  in load combination " & CStr(lcNum) & _
                            ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysAutomatic)
                        echo1 += "* Footing load is treated automatically in load combination " & CStr(lcNum) & "." & vbCrLf
                        GoTo Step3
                End Select
            Catch ex As Exception
                echo1 += "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist." & vbCrLf
                echo1 += "* Normal load factors used, with automatic selection." & vbCrLf
                GoTo Step3
            End Try
        End If
Step3:
        x = MyST.SurfaceL.GetUpperBound(0)
        Xloc1 = MyST.SurfaceL(x).X
        If DR_Side > 0 Then
            ' FootingCenterX, not MyL.x, is compared here, although MyL.x is what the trace line
            ' above reports.
            If FootingCenterX <= Xloc1 Then
                LoadFactor_Local = LF_Favor
                echo1 += "* Auto Procedure: Excavation on the left, footing is on left side. Load is treated as favorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            Else
                LoadFactor_Local = F
                echo1 += "* Auto Procedure: Excavation on the left, footing is on right side. Load is treated as unfavorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            End If
        Else
            If FootingCenterX <= Xloc1 Then
                LoadFactor_Local = F
                echo1 += "* Auto Procedure: Excavation on the right, footing is on left side. Load is treated as unfavorable" & LoadTT & _
                        " LF=" & CStr(LoadFactor_Local) & vbCrLf
            Else
                LoadFactor_Local = LF_Favor
                echo1 += "* Auto Procedure: Excavation on the right, footing is on right. Load is treated as favorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            End If
        End If
Step4:
        If UseStandardFactorB Then
            Dim F2 As Double = LoadFactor_Local
            LoadFactor_Local /= StandardFactor
            echo1 += "* Load factors standardized by LF= LFbase / LFstandard = " & CStr(Math.Round(F2, 3)) & "/" & CStr(Math.Round(StandardFactor, 3)) & "= " & CStr(Math.Round(LoadFactor_Local, 3)) & vbCrLf
        End If
        echo1 += "***** END determination of load factors for line load " & CStr(MyIndex) & vbCrLf & vbCrLf
        EchoString += echo1
        Return LoadFactor_Local
    End Function

    ''' <summary>
    ''' Building factors use the permanent pair F_LP and F_LPfavor like footings, but the automatic
    ''' side test compares the building's X0 with the first point of the stage's SurfaceR rather
    ''' than the last point of SurfaceL.
    ''' </summary>
    Public Function LoadFactor_Building(ByRef MyN1 As Integer, ByRef MyL As Building, ByRef MyIndex As Integer,
               ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyST As MOD_StageClass.Stage,
               ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef SoilCase1 As Integer,
               ByRef EchoString As String, ByRef DR_Side As Integer,
               ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double) As Double
        Dim F As Double = 1.0
        Dim lcNum As Integer = -1
        Dim LF_Favor As Double = 1.0
        Dim MultiCodeC As Boolean = False
        Dim LoadFactor_Local As Double = 1.0
        Dim echo1 As String = ""
        Dim Xloc1 As Double
        Dim nLF As Integer
        Dim LoadTT As String
        Dim pX1 As Integer = Math.Min(MyN1, MyL.IsActive.GetUpperBound(0))
        echo1 += vbCrLf
        echo1 += "* Stage: " & CStr(MyN1) & ", Examine building" & CStr(MyIndex) & ", name:" & MyL.Name & vbCrLf
        LoadTT = " permanent load"
        'STEP 1: Evaluate Global Load Factors (no load combination in force)
        If MyST.SoilCode_Use = True Then
            MultiCodeC = True
            'Case-1 - multiple codes are used and soil code is defined at current stage)
            F = tempUserCode.S(SoilCase1).F_LP
            LF_Favor = tempUserCode.S(SoilCase1).F_LPfavor
        ElseIf MyST.UseMultipleCodes = True Then
            MultiCodeC = True
            'Case-2: multiple codes are used and soil code is not defined at current stage - use global load factor defs
            F = tempUserCode.S(SoilCase1).F_LP
            LF_Favor = tempUserCode.S(SoilCase1).F_LPfavor
        Else
            F = 1.0 'one code selected at "Options" dialog
        End If
        LoadFactor_Local = F
        'Step 2: Examine Load combination factors
        If DS.UseLoadCombination = True And DS.LoadCombinationIndex >= 0 Then
            Try
                nLF = LoadCombinations.GetUpperBound(0)
                lcNum = DS.LoadCombinationIndex
                If lcNum > nLF Then
                    echo1 += "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist, combinations available are " & CStr(nLF) & vbCrLf
                    echo1 += "* Normal load factors used, with automatic selection." & vbCrLf
                    GoTo Step3
                End If
                ' BuildingFactors is indexed by the project-wide building list, as
                ' ResetLocalLoadItems sizes it.
                Select Case LoadCombinations(lcNum).BuildingFactors(MyIndex).Behave
                    Case CInt(ItemBehave.AlwaysIgnore)
                        LoadFactor_Local = 0.0
                        echo1 += "*Building load is ignored in load combination " & CStr(lcNum) & ". LF= 0" & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysUnfavorable)
                        LoadFactor_Local = F
                        echo1 += "* Building load is treated as unfavorable in load combination " & CStr(lcNum) & _
                            ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysFavorable)
                        LoadFactor_Local = LF_Favor
                        echo1 += "* Building load is treated as favorable  in load combination " & CStr(lcNum) & _
                            ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysAutomatic)
                        echo1 += "* Building load is treated automatically in load combination " & CStr(lcNum) & "." & vbCrLf
                        GoTo Step3
                End Select
            Catch ex As Exception
                echo1 += "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist." & vbCrLf
                echo1 += "* Normal load factors used, with automatic selection." & vbCrLf
                GoTo Step3
            End Try
        End If
Step3:
        ' With SurfaceR(0).X = 5 and the excavation on the left, a building with X0 = 5 is
        ' favorable and one with X0 = 6 unfavorable; with the excavation on the right these swap.
        Xloc1 = MyST.SurfaceR(0).X 'there is no top load
        If DR_Side > 0 Then
            If MyL.X0 <= Xloc1 Then
                LoadFactor_Local = LF_Favor
                echo1 += "* Auto Procedure: Excavation on the left, building is on left side. Load is treated as favorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            Else
                LoadFactor_Local = F
                echo1 += "* Auto Procedure: Excavation on the left, building is on right side. Load is treated as unfavorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            End If
        Else
            If MyL.X0 <= Xloc1 Then
                LoadFactor_Local = F
                echo1 += "* Auto Procedure: Excavation on the right, building is on left side. Load is treated as unfavorable" & LoadTT & _
                        " LF=" & CStr(LoadFactor_Local) & vbCrLf
            Else
                LoadFactor_Local = LF_Favor
                echo1 += "* Auto Procedure: Excavation on the right, building is on right. Load is treated as favorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            End If
        End If
Step4:
        If UseStandardFactorB Then
            Dim F2 As Double = LoadFactor_Local
            LoadFactor_Local /= StandardFactor
            echo1 += "* Load factors standardized by LF= LFbase / LFstandard = " & CStr(Math.Round(F2, 3)) & "/" & CStr(Math.Round(StandardFactor, 3)) & "= " & CStr(Math.Round(LoadFactor_Local, 3)) & vbCrLf
        End If
        echo1 += "***** END determination of load factors for line load " & CStr(MyIndex) & vbCrLf & vbCrLf
        EchoString += echo1
        Return LoadFactor_Local
    End Function

    ''' <summary>
    ''' Uniform area surcharges pick the permanent pair F_LP/F_LPfavor or the variable pair
    ''' F_LV/F_LVfavor from IsPerm. Their combination entries come from AreaLoads, indexed by the
    ''' project's UniformAreaSurcharges list, and the automatic rule compares the first x value X(0)
    ''' with the last SurfaceL point.
    ''' </summary>
    Public Function LoadFactor_UniformAreaSurcharge(ByRef MyN1 As Integer, ByRef MyL As UniformAreaSurcharge, ByRef MyIndex As Integer,
               ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyST As MOD_StageClass.Stage,
               ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef SoilCase1 As Integer,
               ByRef EchoString As String, ByRef DR_Side As Integer,
               ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double) As Double
        Dim F As Double = 1.0
        Dim lcNum As Integer = -1
        Dim LF_Favor As Double = 1.0
        Dim MultiCodeC As Boolean = False
        Dim LoadFactor_Local As Double = 1.0
        Dim echo1 As String = ""
        Dim Xloc1 As Double
        Dim nLF, x As Integer
        Dim LoadTT As String
        Dim pX1 As Integer = Math.Min(MyN1, MyL.IsActive.GetUpperBound(0))
        If MyL.IsPerm = True Then LoadTT = " permanent load" Else LoadTT = " variable load"
        echo1 += vbCrLf
        echo1 += "* Stage: " & CStr(MyN1) & ", Examine uniform area surcharge " & CStr(MyIndex) & " at Elev. " & CStr(Math.Round(MyL.Z(pX1), 3)) & _
                 ", q= " & CStr(Math.Round(MyL.qZ(pX1), 3)) & vbCrLf
        'STEP 1: Evaluate Global Load Factors (no load combination in force)
        If MyST.SoilCode_Use = True Then
            MultiCodeC = True
            'Case-1 - multiple codes are used and soil code is defined at current stage)
            If MyL.IsPerm = False Then
                F = tempUserCode.S(SoilCase1).F_LV
                LF_Favor = tempUserCode.S(SoilCase1).F_LVfavor
            Else
                F = tempUserCode.S(SoilCase1).F_LP
                LF_Favor = tempUserCode.S(SoilCase1).F_LPfavor
            End If
        ElseIf MyST.UseMultipleCodes = True Then
            MultiCodeC = True
            'Case-2: multiple codes are used and soil code is not defined at current stage - use global load factor defs
            If MyL.IsPerm = False Then
                F = tempUserCode.S(SoilCase1).F_LV
                LF_Favor = tempUserCode.S(SoilCase1).F_LVfavor
            Else
                F = tempUserCode.S(SoilCase1).F_LP
                LF_Favor = tempUserCode.S(SoilCase1).F_LPfavor
            End If
        Else
            F = 1.0 'one code selected at "Options" dialog
        End If
        LoadFactor_Local = F
        'Step 2: Examine Load combination factors
        If DS.UseLoadCombination = True And DS.LoadCombinationIndex >= 0 Then
            Try
                nLF = LoadCombinations.GetUpperBound(0)
                lcNum = DS.LoadCombinationIndex
                If lcNum > nLF Then
                    echo1 += "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist, combinations available are " & CStr(nLF) & vbCrLf
                    echo1 += "* Normal load factors used, with automatic selection." & vbCrLf
                    GoTo Step3
                End If
                Select Case LoadCombinations(lcNum).AreaLoads(MyIndex).Behave
                    Case CInt(ItemBehave.AlwaysIgnore)
                        LoadFactor_Local = 0.0
                        echo1 += "*Load is ignored in load combination " & CStr(lcNum) & ". LF= 0" & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysUnfavorable)
                        LoadFactor_Local = F
                        echo1 += "* Load is treated as unfavorable" & LoadTT & " in load combination " & CStr(lcNum) & _
                            ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysFavorable)
                        LoadFactor_Local = LF_Favor
                        echo1 += "* Load is treated as favorable " & LoadTT & " in load combination " & CStr(lcNum) & _
                            ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysAutomatic)
                        echo1 += "* Load is treated automatically in load combination " & CStr(lcNum) & "." & vbCrLf
                        GoTo Step3
                End Select
            Catch ex As Exception
                echo1 += "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist." & vbCrLf
                echo1 += "* Normal load factors used, with automatic selection." & vbCrLf
                GoTo Step3
            End Try
        End If
Step3:
        x = MyST.SurfaceL.GetUpperBound(0)
        Xloc1 = MyST.SurfaceL(x).X
        If DR_Side > 0 Then
            ' Only X(0) is compared, so an area that reaches across the reference point is classed
            ' by its first x value alone.
            If MyL.X(0) <= Xloc1 Then
                LoadFactor_Local = LF_Favor
                echo1 += "* Auto Procedure: Excavation on the left, area load is on left side. Load is treated as favorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            Else
                LoadFactor_Local = F
                echo1 += "* Auto Procedure: Excavation on the left, area load is on right side. Load is treated as unfavorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            End If
        Else
            If MyL.X(0) <= Xloc1 Then
                LoadFactor_Local = F
                echo1 += "* Auto Procedure: Excavation on the right, area load is on left side. Load is treated as unfavorable" & LoadTT & _
                        " LF=" & CStr(LoadFactor_Local) & vbCrLf
            Else
                LoadFactor_Local = LF_Favor
                echo1 += "* Auto Procedure: Excavation on the right, area load is on right. Load is treated as favorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            End If
        End If
Step4:
        If UseStandardFactorB Then
            Dim F2 As Double = LoadFactor_Local
            LoadFactor_Local /= StandardFactor
            echo1 += "* Load factors standardized by LF= LFbase / LFstandard = " & CStr(Math.Round(F2, 3)) & "/" & CStr(Math.Round(StandardFactor, 3)) & "= " & CStr(Math.Round(LoadFactor_Local, 3)) & vbCrLf
        End If
        echo1 += "***** END determination of load factors for line load " & CStr(MyIndex) & vbCrLf & vbCrLf
        EchoString += echo1
        Return LoadFactor_Local
    End Function

    ''' <summary>
    ''' Point-load factor computed like the uniform area surcharge: IsPerm picks the factor pair,
    ''' PointLoads holds the combination entry for the project's point load MyIndex, and the
    ''' automatic rule compares the load's single X with the last SurfaceL point.
    ''' </summary>
    Public Function LoadFactor_PointLoad(ByRef MyN1 As Integer, ByRef MyL As PointLoad, ByRef MyIndex As Integer,
               ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyST As MOD_StageClass.Stage,
               ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef SoilCase1 As Integer,
               ByRef EchoString As String, ByRef DR_Side As Integer,
               ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double) As Double
        Dim F As Double = 1.0
        Dim lcNum As Integer = -1
        Dim LF_Favor As Double = 1.0
        Dim MultiCodeC As Boolean = False
        Dim LoadFactor_Local As Double = 1.0
        Dim echo1 As String
        Dim Xloc1 As Double
        Dim nLF, x As Integer
        Dim LoadTT As String
        Dim pX1 As Integer = Math.Min(MyN1, MyL.IsActive.GetUpperBound(0))
        If MyL.IsPerm = True Then LoadTT = " permanent load" Else LoadTT = " variable load"
        echo1 += vbCrLf
        echo1 += "* Stage: " & CStr(MyN1) & ",Examine Point load " & CStr(MyIndex) & " at Elev. " & CStr(Math.Round(MyL.Z(pX1), 3)) & _
                 ", x = " & CStr(Math.Round(MyL.X, 3)) & ", y = " & CStr(Math.Round(MyL.Y, 3)) & ", Pz= " & CStr(Math.Round(MyL.Pz(pX1), 3)) & vbCrLf
        'STEP 1: Evaluate Global Load Factors (no load combination in force)
        If MyST.SoilCode_Use = True Then
            MultiCodeC = True
            'Case-1 - multiple codes are used and soil code is defined at current stage)
            If MyL.IsPerm = False Then
                F = tempUserCode.S(SoilCase1).F_LV
                LF_Favor = tempUserCode.S(SoilCase1).F_LVfavor
            Else
                F = tempUserCode.S(SoilCase1).F_LP
                LF_Favor = tempUserCode.S(SoilCase1).F_LPfavor
            End If
        ElseIf MyST.UseMultipleCodes = True Then
            MultiCodeC = True
            'Case-2: multiple codes are used and soil code is not defined at current stage - use global load factor defs
            If MyL.IsPerm = False Then
                F = tempUserCode.S(SoilCase1).F_LV
                LF_Favor = tempUserCode.S(SoilCase1).F_LVfavor
            Else
                F = tempUserCode.S(SoilCase1).F_LP
                LF_Favor = tempUserCode.S(SoilCase1).F_LPfavor
            End If
        Else
            F = 1.0 'one code selected at "Options" dialog
        End If
        LoadFactor_Local = F
        'Step 2: Examine Load combination factors
        If DS.UseLoadCombination = True And DS.LoadCombinationIndex >= 0 Then
            Try
                nLF = LoadCombinations.GetUpperBound(0)
                lcNum = DS.LoadCombinationIndex
                If lcNum > nLF Then
                    echo1 += "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist, combinations available are " & CStr(nLF) & vbCrLf
                    echo1 += "* Normal load factors used, with automatic selection." & vbCrLf
                    GoTo Step3
                End If
                ' PointLoads in the combination is sized from the project's PointLoads array, so
                ' MyIndex is a project-wide index here.
                Select Case LoadCombinations(lcNum).PointLoads(MyIndex).Behave
                    Case CInt(ItemBehave.AlwaysIgnore)
                        LoadFactor_Local = 0.0
                        echo1 += "* Point Load is ignored in load combination " & CStr(lcNum) & ". LF= 0" & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysUnfavorable)
                        LoadFactor_Local = F
                        echo1 += "* Point Load is treated as unfavorable" & LoadTT & " in load combination " & CStr(lcNum) & _
                            ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysFavorable)
                        LoadFactor_Local = LF_Favor
                        echo1 += "* Point Load is treated as favorable " & LoadTT & " in load combination " & CStr(lcNum) & _
                            ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysAutomatic)
                        echo1 += "* Point Load is treated automatically in load combination " & CStr(lcNum) & "." & vbCrLf
                        GoTo Step3
                End Select
            Catch ex As Exception
                echo1 += "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist." & vbCrLf
                echo1 += "* Normal load factors used, with automatic selection." & vbCrLf
                GoTo Step3
            End Try
        End If
Step3:
        x = MyST.SurfaceL.GetUpperBound(0)
        Xloc1 = MyST.SurfaceL(x).X
        If DR_Side > 0 Then
            ' With the reference at 0 and the excavation on the left, a point load at X = 0 is
            ' favorable and one at X = 0.5 unfavorable.
            If MyL.X <= Xloc1 Then
                LoadFactor_Local = LF_Favor
                echo1 += "* Auto Procedure: Excavation on the left, point load is on left side. Load is treated as favorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            Else
                LoadFactor_Local = F
                echo1 += "* Auto Procedure: Excavation on the left, point load is on right side. Load is treated as unfavorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            End If
        Else
            If MyL.X <= Xloc1 Then
                LoadFactor_Local = F
                echo1 += "* Auto Procedure: Excavation on the right, point load is on left side. Load is treated as unfavorable" & LoadTT & _
                        " LF=" & CStr(LoadFactor_Local) & vbCrLf
            Else
                LoadFactor_Local = LF_Favor
                echo1 += "* Auto Procedure: Excavation on the right, point load is on right. Load is treated as favorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            End If
        End If
Step4:
        If UseStandardFactorB Then
            Dim F2 As Double = LoadFactor_Local
            LoadFactor_Local /= StandardFactor
            echo1 += "* Load factors standardized by LF= LFbase / LFstandard = " & CStr(Math.Round(F2, 3)) & "/" & CStr(Math.Round(StandardFactor, 3)) & "= " & CStr(Math.Round(LoadFactor_Local, 3)) & vbCrLf
        End If
        echo1 += "***** END determination of load factors for line load " & CStr(MyIndex) & vbCrLf & vbCrLf
        EchoString += echo1
        Return LoadFactor_Local
    End Function

    ''' <summary>
    ''' Vehicles are taken as variable loads in both multi-code branches (F_LV and F_LVfavor).
    ''' Unlike the other loads, the automatic test reads the vehicle's X at the clamped stage pX1,
    ''' so a vehicle placed differently in different stages can change side.
    ''' </summary>
    Public Function LoadFactor_Vehicle(ByRef MyN1 As Integer, ByRef MyL As Vehicle, ByRef MyIndex As Integer,
               ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyST As MOD_StageClass.Stage,
               ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef SoilCase1 As Integer,
               ByRef EchoString As String, ByRef DR_Side As Integer,
               ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double) As Double
        Dim F As Double = 1.0
        Dim lcNum As Integer = -1
        Dim LF_Favor As Double = 1.0
        Dim MultiCodeC As Boolean = False
        Dim LoadFactor_Local As Double = 1.0
        Dim echo1 As String = ""
        Dim Xloc1 As Double
        Dim nLF, x As Integer
        Dim LoadTT As String
        Dim pX1 As Integer = Math.Min(MyN1, MyL.IsActive.GetUpperBound(0))
        LoadTT = " variable load"
        echo1 += vbCrLf
        echo1 += "* Stage: " & CStr(MyN1) & ", Examine vehicle load " & CStr(MyIndex) & ", name: " & MyL.name & ", at Elev. " & CStr(Math.Round(MyL.Z(pX1), 3)) & vbCrLf
        'STEP 1: Evaluate Global Load Factors (no load combination in force)
        If MyST.SoilCode_Use = True Then
            MultiCodeC = True
            'Case-1 - multiple codes are used and soil code is defined at current stage)
            F = tempUserCode.S(SoilCase1).F_LV
            LF_Favor = tempUserCode.S(SoilCase1).F_LVfavor
        ElseIf MyST.UseMultipleCodes = True Then
            MultiCodeC = True
            'Case-2: multiple codes are used and soil code is not defined at current stage - use global load factor defs
            F = tempUserCode.S(SoilCase1).F_LV
            LF_Favor = tempUserCode.S(SoilCase1).F_LVfavor
        Else
            F = 1.0 'one code selected at "Options" dialog
        End If
        LoadFactor_Local = F
        'Step 2: Examine Load combination factors
        If DS.UseLoadCombination = True And DS.LoadCombinationIndex >= 0 Then
            Try
                nLF = LoadCombinations.GetUpperBound(0)
                lcNum = DS.LoadCombinationIndex
                If lcNum > nLF Then
                    echo1 += "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist, combinations available are " & CStr(nLF) & vbCrLf
                    echo1 += "* Normal load factors used, with automatic selection." & vbCrLf
                    GoTo Step3
                End If
                ' VehicleFactors is sized from the project's Vehicles array, so MyIndex refers to
                ' that project-wide list.
                Select Case LoadCombinations(lcNum).VehicleFactors(MyIndex).Behave
                    Case CInt(ItemBehave.AlwaysIgnore)
                        LoadFactor_Local = 0.0
                        echo1 += "* Vehicle load is ignored in load combination " & CStr(lcNum) & ". LF= 0" & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysUnfavorable)
                        LoadFactor_Local = F
                        echo1 += "* Vehicle load is treated as unfavorable" & LoadTT & " in load combination " & CStr(lcNum) & _
                            ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysFavorable)
                        LoadFactor_Local = LF_Favor
                        echo1 += "* Vehicle load is treated as favorable " & LoadTT & " in load combination " & CStr(lcNum) & _
                            ". LF= " & CStr(LoadFactor_Local) & vbCrLf
                        GoTo Step4
                    Case CInt(ItemBehave.AlwaysAutomatic)
                        echo1 += "* Vehicle load is treated automatically in load combination " & CStr(lcNum) & "." & vbCrLf
                        GoTo Step3
                End Select
            Catch ex As Exception
                echo1 += "* Load combination " & CStr(DS.LoadCombinationIndex) & " does not exist." & vbCrLf
                echo1 += "* Normal load factors used, with automatic selection." & vbCrLf
                GoTo Step3
            End Try
        End If
Step3:
        x = MyST.SurfaceL.GetUpperBound(0)
        Xloc1 = MyST.SurfaceL(x).X
        If DR_Side > 0 Then
            ' X is per stage here: with MyN1 = 3 and an IsActive upper bound of 1, X(1) is
            ' compared with the reference.
            If MyL.X(pX1) <= Xloc1 Then
                LoadFactor_Local = LF_Favor
                echo1 += "* Auto Procedure: Excavation on the left, load is on left side. Load is treated as favorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            Else
                LoadFactor_Local = F
                echo1 += "* Auto Procedure: Excavation on the left, load is on right side. Load is treated as unfavorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            End If
        Else
            If MyL.X(pX1) <= Xloc1 Then
                LoadFactor_Local = F
                echo1 += "* Auto Procedure: Excavation on the right, load is on left side. Load is treated as unfavorable" & LoadTT & _
                        " LF=" & CStr(LoadFactor_Local) & vbCrLf
            Else
                LoadFactor_Local = LF_Favor
                echo1 += "* Auto Procedure: Excavation on the right, load is on right. Load is treated as favorable" & LoadTT & _
                       " LF=" & CStr(LoadFactor_Local) & vbCrLf
            End If
        End If
Step4:
        If UseStandardFactorB Then
            Dim F2 As Double = LoadFactor_Local
            LoadFactor_Local /= StandardFactor
            echo1 += "* Load factors standardized by LF= LFbase / LFstandard = " & CStr(Math.Round(F2, 3)) & "/" & CStr(Math.Round(StandardFactor, 3)) & "= " & CStr(Math.Round(LoadFactor_Local, 3)) & vbCrLf
        End If
        echo1 += "***** END determination of load factors for line load " & CStr(MyIndex) & vbCrLf & vbCrLf
        EchoString += echo1
        Return LoadFactor_Local
    End Function

    '''
    ''' <summary>
    ''' Class container for load factor combination scenarios in analysis codes
    ''' </summary>
    Public Class LoadCombination
        ''' <summary>
        ''' Free label; the permutation generator overwrites it with the F/U pattern, and ToString
        ''' stores an empty name back as a single space.
        ''' </summary>
        Public Name As String            'name of load combination
        '----------------------2/4/2019------------------
        Public LineLoadFactors() As LoadBehavior 'load factor type and index
        Public SurchargeFactors() As LoadBehavior 'load factor type and index
        Public FootingFactors() As LoadBehavior 'load factor type and index
        Public BuildingFactors() As LoadBehavior 'load factor type and index
        Public VehicleFactors() As LoadBehavior 'load factor type and index
        Public AreaLoads() As LoadBehavior 'load factor type and index
        Public PointLoads() As LoadBehavior 'load factor type and index
        ''' <summary>
        ''' MomentLoads is copied and serialized with the others, but ResetLocalLoadItems never
        ''' resizes it and none of the LoadFactor_* functions here read it.
        ''' </summary>
        Public MomentLoads() As LoadBehavior 'load factor type and index
        ''
        ''' <summary>
        ''' Short constructor for class with
        ''' </summary>
        ''' <param name="DSindex">Design section index</param>
        ''' <param name="MyName">Name of combination</param>
        ''' <param name="nLMax">Maximum line load index</param>
        ''' <param name="nSmax">Maximum surcharge load index</param>
        ''' <param name="ResetAllItemsB">True>reset over old items</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal DSindex As Integer, ByVal MyName As String, ByVal nLMax As Integer, ByVal nSmax As Integer, ByVal ResetAllItemsB As Boolean)
            ' After naming, the arrays are sized from Project3D.DesignSections(DSindex) and the
            ' given maxima; any exception from the reset, such as an index beyond the project's
            ' sections, is swallowed and leaves the arrays as far as the reset got.
            Name = MyName
            Try
                ResetLocalLoadItems(Me, Project3D.DesignSections(DSindex), ResetAllItemsB, nLMax, nSmax)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Empty constructor for class with
        ''' </summary>
        Public Sub New()
            ' The default object is named "Default" and sized from design section 0 with maxima of
            ' 0, so the line-load and surcharge arrays get at least one automatic entry; the copy,
            ' text and XML readers overwrite these afterwards.
            Name = "Default"
            Try
                ResetLocalLoadItems(Me, Project3D.DesignSections(0), True, 0, 0)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Writes element GENNAME with ID "options", a "number" child holding the upper bound (-1
        ''' for Nothing), then one "LoadCombination" element per entry, which ReadXMLarray reads
        ''' back in the same order.
        ''' </summary>
        Public Shared Sub WriteXMLarray(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef v() As LoadCombination)
            Dim n, i As Integer
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "options")
            n = -1
            If v IsNot Nothing Then n = v.GetUpperBound(0)
            w.WriteElementString("number", CStr(n))
            If n >= 0 Then
                For i = 0 To n
                    v(i).WriteToXML(w, "LoadCombination", i)
                Next
            End If
            w.WriteEndElement()
        End Sub

        Public Shared Sub ReadXMLarray(ByRef wn As XmlNodeList, ByRef v() As LoadCombination)
            Dim nItems, n2 As Integer
            ' v is cleared first, so input without a "number" element or items leaves Nothing.
            ' "number" has to come before the items because it allocates v; an item before it, or
            ' more items than number + 1, makes v(n2) throw and the exception reaches the caller.
            v = Nothing
            n2 = -1
            For Each d0 As XmlNode In wn
                Select Case d0.LocalName
                    Case "number"
                        nItems = CInt(d0.InnerText)
                        If nItems >= 0 Then ReDim v(nItems)
                    Case "LoadCombination"
                        n2 += 1
                        v(n2) = New LoadCombination
                        v(n2).ReadXML(d0.ChildNodes)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Each of the eight arrays is written under its own element name, which ReadXML matches by
        ''' name, so element order in the file does not matter when reading. The element's ID
        ''' attribute is the fixed text "options".
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "options")
            w.WriteElementString("Name", Name)
            'Array objects
            LoadBehavior.WriteXMLarray(w, LineLoadFactors, "LineLoadFactors")
            LoadBehavior.WriteXMLarray(w, SurchargeFactors, "SurchargeFactors")
            LoadBehavior.WriteXMLarray(w, FootingFactors, "FootingFactors")
            LoadBehavior.WriteXMLarray(w, BuildingFactors, "BuildingFactors")
            LoadBehavior.WriteXMLarray(w, VehicleFactors, "VehicleFactors")
            LoadBehavior.WriteXMLarray(w, AreaLoads, "AreaLoads")
            LoadBehavior.WriteXMLarray(w, PointLoads, "PointLoads")
            LoadBehavior.WriteXMLarray(w, MomentLoads, "MomentLoads")
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Arrays missing from the XML keep what the default constructor set up, so a file without
        ''' PointLoads leaves that array sized to the current project with automatic entries; arrays
        ''' present in the file are replaced outright.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each d0 As XmlNode In wn
                Select Case d0.LocalName
                    Case "Name" : Name = d0.InnerText
                    Case "LineLoadFactors" : LoadBehavior.ReadXMLarray(d0.ChildNodes, LineLoadFactors)
                    Case "SurchargeFactors" : LoadBehavior.ReadXMLarray(d0.ChildNodes, SurchargeFactors)
                    Case "FootingFactors" : LoadBehavior.ReadXMLarray(d0.ChildNodes, FootingFactors)
                    Case "BuildingFactors" : LoadBehavior.ReadXMLarray(d0.ChildNodes, BuildingFactors)
                    Case "VehicleFactors" : LoadBehavior.ReadXMLarray(d0.ChildNodes, VehicleFactors)
                    Case "AreaLoads" : LoadBehavior.ReadXMLarray(d0.ChildNodes, AreaLoads)
                    Case "PointLoads" : LoadBehavior.ReadXMLarray(d0.ChildNodes, PointLoads)
                    Case "MomentLoads" : LoadBehavior.ReadXMLarray(d0.ChildNodes, MomentLoads)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Reset content of load combination to load factor = "auto" and grid to the lengths that are required
        ''' </summary>
        ''' <param name="LC">LC name</param>
        ''' <param name="DS">Design section</param>
        ''' <param name="ResetAllToAuto">Reset old items to auto</param>
        ''' <param name="nLLmax">Maximum number of line loads</param>
        ''' <param name="nSMax">Maximum number of surcharges</param>
        ''' <remarks></remarks>
        Public Sub ResetLocalLoadItems(ByRef LC As LoadCombination, ByVal DS As DesignSection,
          ByVal ResetAllToAuto As Boolean, ByVal nLLmax As Integer, ByVal nSMax As Integer)
            'default behavior is Auto Behave = 2
            'This routine provides behaviour definitnion for new load.
            Dim n, i, nx1, nx2, nMax As Integer
            Try
                ' nMax is the existing upper bound (-1 when the array is Nothing); keep mode uses
                ' it to create only entries that did not exist before.
                nMax = LC.LineLoadFactors.GetUpperBound(0)
            Catch ex As Exception
                nMax = -1
            End Try
            '-------------- Line loads ------------------
            nx1 = DS.LineLoads.Count - 1
            ' The line-load array length is the larger of the section's count and nLLmax + 1; when
            ' both are negative the array becomes Nothing.
            If nx1 >= 0 Or nLLmax >= 0 Then
                nx2 = nx1
                If nLLmax > nx1 Then nx2 = nLLmax
                ReDim Preserve LC.LineLoadFactors(nx2)
                ' Reset mode overwrites entries 0 to nx2 with automatic ones. Keep mode creates
                ' only entries above the old upper bound up to nLLmax: old upper bound 1 and
                ' nLLmax 4 create entries 2 to 4, while ReDim Preserve keeps entries 0 and 1 as
                ' they were.
                If ResetAllToAuto = True Then
                    If nx1 >= 0 Then
                        For i = 0 To nx1
                            LC.LineLoadFactors(i) = New LoadBehavior(i, "LineLoad " & CStr(i), CInt(ItemBehave.AlwaysAutomatic))
                        Next
                    End If
                    If nLLmax > nx1 And nLLmax >= 0 Then
                        For i = nx1 + 1 To nLLmax
                            LC.LineLoadFactors(i) = New LoadBehavior(i, "LineLoad " & CStr(i), CInt(ItemBehave.AlwaysAutomatic))
                        Next
                    End If
                Else
                    If nLLmax > nMax Then
                        For i = nMax + 1 To nLLmax
                            LC.LineLoadFactors(i) = New LoadBehavior(i, "LineLoad " & CStr(i), CInt(ItemBehave.AlwaysAutomatic))
                        Next
                    End If
                End If
            Else
                Try
                    LC.LineLoadFactors = Nothing
                Catch ex As Exception
                End Try
            End If
            '-------------- Strip surcharges ------------------
            Try
                nMax = LC.SurchargeFactors.GetUpperBound(0)
            Catch ex As Exception
                nMax = -1
            End Try

            Try
                ' Same scheme for strip surcharges, except that a Nothing Surcharges list on the
                ' section counts as zero surcharges.
                nx1 = DS.Surcharges.Count - 1
            Catch ex As Exception
                nx1 = -1
            End Try
            If nx1 >= 0 Or nSMax >= 0 Then
                nx2 = nx1
                If nSMax > nx1 Then nx2 = nSMax
                ReDim Preserve LC.SurchargeFactors(nx2)
                If ResetAllToAuto = True Then
                    If nx1 >= 0 Then
                        For i = 0 To nx1
                            LC.SurchargeFactors(i) = New LoadBehavior(i, "SurchargeLoad " & CStr(i), CInt(ItemBehave.AlwaysAutomatic))
                        Next
                    End If
                    If nSMax > nx1 And nSMax >= 0 Then
                        For i = nx1 + 1 To nSMax
                            LC.SurchargeFactors(i) = New LoadBehavior(i, "SurchargeLoad " & CStr(i), CInt(ItemBehave.AlwaysAutomatic))
                        Next
                    End If
                Else
                    If nSMax > nMax Then
                        For i = nMax + 1 To nSMax
                            LC.SurchargeFactors(i) = New LoadBehavior(i, "SurchargeLoad " & CStr(i), CInt(ItemBehave.AlwaysAutomatic))
                        Next
                    End If
                End If
            Else
                Try
                    LC.SurchargeFactors = Nothing
                Catch ex As Exception
                End Try
            End If
            '-------------- Footings ------------------
            Try
                nMax = LC.FootingFactors.GetUpperBound(0)
            Catch ex As Exception
                nMax = -1
            End Try
            ' Footing entries follow the project list, so a combination has one per project
            ' footing. After the optional full reset, any Nothing slot, such as those added by
            ' ReDim Preserve when the project gained footings, gets an automatic entry carrying
            ' the footing's name.
            n = Project3D.Footings.Count - 1 'these are project number not section number
            If n >= 0 Then
                ReDim Preserve LC.FootingFactors(n)
                If ResetAllToAuto = True Then
                    For i = 0 To n
                        LC.FootingFactors(i) = New LoadBehavior(i, "Footing " & CStr(i) & ": " & Project3D.Footings(i).Name, CInt(ItemBehave.AlwaysAutomatic))
                    Next
                End If
                '--- reset any new additions to "auto" behaviour
                For i = 0 To n
                    If LC.FootingFactors(i) Is Nothing Then LC.FootingFactors(i) = New LoadBehavior(i, "Footing " & CStr(i) & ": " & Project3D.Footings(i).Name, CInt(ItemBehave.AlwaysAutomatic))
                Next
            Else
                Try
                    LC.FootingFactors = Nothing
                Catch ex As Exception
                End Try
            End If
            '-------------- Buildings ------------------
            Try
                nMax = LC.BuildingFactors.GetUpperBound(0)
            Catch ex As Exception
                nMax = -1
            End Try
            ' Buildings, area surcharges, point loads and vehicles use the keep-mode rule of the
            ' line loads, filling indices from the old upper bound + 1 to the project's last
            ' index. ReDim Preserve also shortens the array when the project has fewer items, and
            ' an empty project list sets it to Nothing.
            n = Project3D.Buildings.Count - 1
            If n >= 0 Then
                ReDim Preserve LC.BuildingFactors(n)
                If ResetAllToAuto = True Then
                    For i = 0 To n
                        LC.BuildingFactors(i) = New LoadBehavior(i, "Building " & CStr(i) & ": " & Project3D.Buildings(i).Name, CInt(ItemBehave.AlwaysAutomatic))
                    Next
                Else
                    If nMax < n Then
                        For i = nMax + 1 To n
                            LC.BuildingFactors(i) = New LoadBehavior(i, "Building " & CStr(i) & ": " & Project3D.Buildings(i).Name, CInt(ItemBehave.AlwaysAutomatic))
                        Next
                    End If
                End If
            Else
                Try
                    LC.BuildingFactors = Nothing
                Catch ex As Exception
                End Try
            End If
            '-------------- UniformAreaLoads (2D surcharges) ------------------
            Try
                nMax = LC.AreaLoads.GetUpperBound(0)
            Catch ex As Exception
                nMax = -1
            End Try
            Try
                ' A Nothing UniformAreaSurcharges list throws on Count and counts as none, which
                ' sets AreaLoads to Nothing.
                n = Project3D.UniformAreaSurcharges.Count - 1
            Catch ex As Exception
                n = -1
            End Try
            If n >= 0 Then
                ReDim Preserve LC.AreaLoads(n)
                If ResetAllToAuto = True Then
                    For i = 0 To n
                        LC.AreaLoads(i) = New LoadBehavior(i, "Uniform area load " & CStr(i) & ": " & Project3D.UniformAreaSurcharges(i).Name, CInt(ItemBehave.AlwaysAutomatic))
                    Next
                Else
                    If nMax < n Then
                        For i = nMax + 1 To n
                            LC.AreaLoads(i) = New LoadBehavior(i, "Uniform area load " & CStr(i) & ": " & Project3D.UniformAreaSurcharges(i).Name, CInt(ItemBehave.AlwaysAutomatic))
                        Next
                    End If
                End If
            Else
                Try
                    LC.AreaLoads = Nothing
                Catch ex As Exception
                End Try
            End If
            '-------------- PointLoads ------------------
            Try
                nMax = LC.PointLoads.GetUpperBound(0)
            Catch ex As Exception
                nMax = -1
            End Try
            Try
                ' PointLoads and Vehicles are project arrays read through GetUpperBound; a Nothing
                ' array throws and counts as none.
                n = Project3D.PointLoads.GetUpperBound(0)
            Catch ex As Exception
                n = -1
            End Try
            If n >= 0 Then
                ReDim Preserve LC.PointLoads(n)
                If ResetAllToAuto = True Then
                    For i = 0 To n
                        LC.PointLoads(i) = New LoadBehavior(i, "Point load " & CStr(i) & ": " & Project3D.PointLoads(i).Name, CInt(ItemBehave.AlwaysAutomatic))
                    Next
                Else
                    If nMax < n Then
                        For i = nMax + 1 To n
                            LC.PointLoads(i) = New LoadBehavior(i, "Point load " & CStr(i) & ": " & Project3D.PointLoads(i).Name, CInt(ItemBehave.AlwaysAutomatic))
                        Next
                    End If
                End If
            Else
                Try
                    LC.PointLoads = Nothing
                Catch ex As Exception
                End Try
            End If
            '-------------- Vehicles ------------------
            Try
                nMax = LC.VehicleFactors.GetUpperBound(0)
            Catch ex As Exception
                nMax = -1
            End Try
            Try
                n = Project3D.Vehicles.GetUpperBound(0)
            Catch ex As Exception
                n = -1
            End Try
            If n >= 0 Then
                ReDim Preserve LC.VehicleFactors(n)
                If ResetAllToAuto = True Then
                    For i = 0 To n
                        LC.VehicleFactors(i) = New LoadBehavior(i, "Vehicle " & CStr(i) & ": " & Project3D.Vehicles(i).name, CInt(ItemBehave.AlwaysAutomatic))
                    Next
                Else
                    If nMax < n Then
                        For i = nMax + 1 To n
                            LC.VehicleFactors(i) = New LoadBehavior(i, "Vehicle " & CStr(i) & ": " & Project3D.Vehicles(i).name, CInt(ItemBehave.AlwaysAutomatic))
                        Next
                    End If
                End If
            Else
                Try
                    LC.VehicleFactors = Nothing
                Catch ex As Exception
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Populate the data grid with information from the Load Combination object
        ''' </summary>
        ''' <param name="D">DataGridView object name</param>
        ''' <param name="LB">Load behaviour array of object used to populate</param>
        ''' <param name="ItemBehaveDES">Item behaviour description (from the mod-soil code)</param>
        ''' <remarks></remarks>
        Public Sub PopulateDataGrid(ByRef D As DataGridView, ByRef LB() As LoadBehavior, ItemBehaveDES() As String)
            ' Rows are rebuilt from scratch: one per entry, with the name in column 0 and
            ' ItemBehaveDES(Behave + 1) in column 1, so Behave -1 shows description 0 and 2 shows
            ' description 3. A Nothing LB or a Behave outside the description range stops filling
            ' silently, keeping the rows already added.
            Dim n, i, n2 As Integer
            Try
                D.Rows.Clear()
            Catch ex As Exception
            End Try
            Try
                n = LB.GetUpperBound(0)
                D.Rows.Add(n + 1)
                For i = 0 To n
                    D.Item(0, i).Value = LB(i).Name
                    n2 = LB(i).Behave + 1
                    D.Item(1, i).Value = ItemBehaveDES(n2)
                Next
            Catch ex As Exception
            End Try
        End Sub

        Public Sub CopyLoadCombination(ByRef L1 As LoadCombination, ByRef L2 As LoadCombination)
            ' Deep copy: each array of L2 is rebuilt with new LoadBehavior objects, so later edits
            ' to L1 don't reach L2. A Nothing array in L1 makes the matching L2 array Nothing.
            L2.Name = L1.Name
            CopyLoadArray(L1.LineLoadFactors, L2.LineLoadFactors)
            CopyLoadArray(L1.SurchargeFactors, L2.SurchargeFactors)
            CopyLoadArray(L1.FootingFactors, L2.FootingFactors)
            CopyLoadArray(L1.BuildingFactors, L2.BuildingFactors)
            CopyLoadArray(L1.VehicleFactors, L2.VehicleFactors)
            CopyLoadArray(L1.AreaLoads, L2.AreaLoads)
            CopyLoadArray(L1.PointLoads, L2.PointLoads)
            CopyLoadArray(L1.MomentLoads, L2.MomentLoads)
        End Sub

        Public Sub CopyLoadArray(ByRef LB1() As LoadBehavior, ByRef LB2() As LoadBehavior)
            Dim ub1 As Integer, n As Integer
            Try
                ' A Nothing LB1 throws here and ends with LB2 = Nothing; an exception part way
                ' through the copy does the same.
                ub1 = LB1.GetUpperBound(0)
                ReDim LB2(ub1)
                For n = 0 To ub1
                    ' The placeholder values are replaced by CopyTo on the next line.
                    LB2(n) = New LoadBehavior(0, "new", 0) 'create it
                    LB1(n).CopyTo(LB2(n))              'copy it
                Next n
            Catch ex As Exception
                ub1 = -1
            End Try
            If ub1 < 0 Then
                Try
                    LB2 = Nothing
                Catch ex As Exception
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Writes the name line and then seven behave blocks in the order AreaLoads,
        ''' BuildingFactors, FootingFactors, LineLoadFactors, MomentLoads, SurchargeFactors,
        ''' VehicleFactors. FromString reads them back in exactly this order, so the two lists have
        ''' to change together; PointLoads is carried by the XML form only.
        ''' </summary>
        Public Function ToString(ByVal DIVS As String) As String
            Dim s, r As String
            'New code 4 sets of arrays created 10/12/2016 following the conversion away from Libra structures
            'modified 1/26/2019
            'DIVS is division between parts of the line code "default vbtab
            If Name = "" Then
                ' An empty name is stored back as a single space, which is also what FromString
                ' will read.
                Name = " "
            End If
            s = Name & vbCrLf
            r = LoadBehaveArrayToString(AreaLoads, DIVS)
            s += r
            r = LoadBehaveArrayToString(BuildingFactors, DIVS)
            s += r
            r = LoadBehaveArrayToString(FootingFactors, DIVS)
            s += r
            r = LoadBehaveArrayToString(LineLoadFactors, DIVS)
            s += r
            r = LoadBehaveArrayToString(MomentLoads, DIVS)
            s += r
            r = LoadBehaveArrayToString(SurchargeFactors, DIVS)
            s += r
            r = LoadBehaveArrayToString(VehicleFactors, DIVS)
            s += r
            Return s
        End Function

        Public Sub FromString(ByRef L As LoadCombination, ByRef DIVS As String, ByRef n As Integer, ByRef e As String, ByRef MyVer As Double)
            ' Reads the name up to the next CRLF and advances n past it and the CRLF, then hands n
            ' on to each array reader in the order ToString wrote them.
            Dim nleft As Integer = e.IndexOf(vbCrLf, n)
            Dim e0 As String = e.Substring(n, nleft - n)
            L.Name = e0
            n += e0.Length + 2
            'new code sets of arrays loaded 10/12/2016 following the conversion away from Libra structures
            StringToLoadBehaveArray(L.AreaLoads, DIVS, n, e, MyVer)
            StringToLoadBehaveArray(L.BuildingFactors, DIVS, n, e, MyVer)
            StringToLoadBehaveArray(L.FootingFactors, DIVS, n, e, MyVer)
            StringToLoadBehaveArray(L.LineLoadFactors, DIVS, n, e, MyVer)
            StringToLoadBehaveArray(L.MomentLoads, DIVS, n, e, MyVer)
            StringToLoadBehaveArray(L.SurchargeFactors, DIVS, n, e, MyVer)
            StringToLoadBehaveArray(L.VehicleFactors, DIVS, n, e, MyVer)

        End Sub

        Public Function LoadBehaveArrayToString(ByRef LB() As LoadBehavior, ByRef DIVS As String) As String
            Dim e, s As String, n, ub1 As Integer
            e = ""
            Try
                ' Block format is the upper bound on its own line, then one line per entry; a
                ' Nothing array writes "-1" so the reader restores Nothing.
                ub1 = LB.GetUpperBound(0)
                e = CStr(ub1) + vbCrLf
                For n = 0 To ub1
                    s = LB(n).ToString(DIVS)
                    e = e + s
                Next n

            Catch ex As Exception

                ub1 = -1
                e = e & CStr(ub1) & vbCrLf
            End Try
            Return e
        End Function

        Public Sub StringToLoadBehaveArray(ByRef LB() As LoadBehavior, ByRef DIVS As String, ByRef n As Integer, ByRef e As String, ByRef MyVer As Double)
            Dim nleft As Integer = e.IndexOf(vbCrLf, n)
            Dim e0 As String = e.Substring(n, (nleft - n))
            ' The header is the upper bound; each entry is created as automatic and then
            ' overwritten from the text, with n advancing past each line it reads.
            Dim ub1 As Integer = CInt(e0)       'Get the list of load behaviors
            n += e0.Length + 2
            Dim m As Integer
            If ub1 >= 0 Then
                ReDim LB(ub1)
                For m = 0 To ub1
                    LB(m) = New LoadBehavior(m, CStr(m), CInt(ItemBehave.AlwaysAutomatic)) 'create default element
                    LB(m).FromString(LB(m), e, MyVer, DIVS, n)
                Next m
            Else
                Try
                    LB = Nothing
                Catch ex As Exception

                End Try
            End If
        End Sub

        Public Sub DeleteLoadCombination(ByRef LC() As LoadCombination, ByRef nDEL As Integer)
            Try
                Dim m As Integer
                ' Removing from a one-element list leaves LC as Nothing whatever nDEL is. Removing
                ' the last index just shrinks the array; otherwise later entries are deep-copied
                ' one slot down and the last slot dropped: with four entries and nDEL = 1, entries
                ' 2 and 3 move to 1 and 2. Exceptions, such as a Nothing LC, are swallowed.
                Dim n As Integer = LC.GetUpperBound(0)
                If n = 0 Then
                    LC = Nothing
                    Exit Sub
                End If
                If n = nDEL Then
                    ReDim Preserve LC(n - 1)
                    Exit Sub
                End If
                For m = nDEL To n - 1
                    LC(m).CopyLoadCombination(LC(m + 1), LC(m))
                Next
                ReDim Preserve LC(n - 1)
            Catch ex As Exception
            End Try
        End Sub

        Public Sub PassToBehavior(ByRef LC As LoadCombination, ByVal Type As Integer, ByRef Index As Integer, ByRef Behave As Integer)
            ' Type 0 writes a line load's Behave and type 1 a surcharge's; other types change
            ' nothing. A Nothing array or an index past its end throws and is swallowed, which is
            ' how permutation slots without a matching entry are skipped.
            Try
                Select Case Type
                    Case 0 'lineloads
                        LC.LineLoadFactors(Index).Behave = Behave
                    Case 1 'strip loads
                        LC.SurchargeFactors(Index).Behave = Behave
                End Select
            Catch ex As Exception
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' One load's setting within a combination: Name labels the grid row, Index is the load's
    ''' position in its list, and Behave is an ItemBehave code from -1 to 2 that the LoadFactor_*
    ''' functions switch on.
    ''' </summary>
    Public Class LoadBehavior
        Public Name As String
        Public Index As Integer
        Public Behave As Integer

        ''' <summary>
        ''' The third argument becomes Behave; callers here pass CInt of an ItemBehave value or 0.
        ''' </summary>
        Public Sub New(ByVal MyIndex As Integer, ByVal MyName As String, ByVal Type As Integer)
            Name = MyName
            Index = MyIndex
            Behave = Type
        End Sub

        ''' <summary>
        ''' Used by XML reading; it leaves Name Nothing, Index 0 and Behave 0, which is
        ''' AlwaysUnfavorable, so an item lacking a Behave element reads as unfavorable.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Writes element GENNAME with ID "array", a "number" child with the upper bound (-1 for
        ''' Nothing), then one "LoadBehavior" element per entry whose ID is the entry's position.
        ''' </summary>
        Public Shared Sub WriteXMLarray(ByRef w As XmlWriter, ByRef v() As LoadBehavior, ByRef GENNAME As String)
            Dim n, i As Integer
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "array")
            n = -1
            If v IsNot Nothing Then n = v.GetUpperBound(0)
            w.WriteElementString("number", CStr(n))
            If n >= 0 Then
                For i = 0 To n
                    v(i).WriteToXML(w, "LoadBehavior", i)
                Next
            End If
            w.WriteEndElement()
        End Sub

        Public Shared Sub ReadXMLarray(ByRef wn As XmlNodeList, ByRef v() As LoadBehavior)
            Dim nItems, n2 As Integer
            n2 = -1
            ' Same rules as the combination list reader: v is cleared, "number" has to precede the
            ' items, and extra items make v(n2) throw to the caller.
            v = Nothing
            For Each d0 As XmlNode In wn
                Select Case d0.LocalName
                    Case "number"
                        nItems = CInt(d0.InnerText)
                        If nItems >= 0 Then ReDim v(nItems)
                    Case "LoadBehavior"
                        n2 += 1
                        v(n2) = New LoadBehavior
                        v(n2).ReadXML(d0.ChildNodes)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes Name, Index and Behave as child elements; ReadXML parses Index and Behave with
        ''' CInt, so non-numeric text there throws.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("Index", CStr(Index))
            w.WriteElementString("Behave", CStr(Behave))
            w.WriteEndElement()
        End Sub

        Public Sub ReadXML(ByRef wn As XmlNodeList)
            ' Fields missing from the element keep their current values, which after the default
            ' constructor are Nothing, 0 and 0.
            For Each d0 As XmlNode In wn
                Select Case d0.LocalName
                    Case "Name" : Name = d0.InnerText
                    Case "Index" : Index = CInt(d0.InnerText)
                    Case "Behave" : Behave = CInt(d0.InnerText)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Reassigns all three fields in place, so references to this object elsewhere see the new
        ''' values.
        ''' </summary>
        Public Sub Reset(ByVal MyIndex As Integer, ByVal MyName As String, ByVal Type As Integer)
            Name = MyName
            Index = MyIndex
            Behave = Type
        End Sub

        ''' <summary>
        ''' Copies the three fields onto an existing object; the two objects stay separate
        ''' afterwards.
        ''' </summary>
        Public Sub CopyTo(ByRef LB2 As LoadBehavior)
            LB2.Name = Name
            LB2.Index = Index
            LB2.Behave = Behave
        End Sub

        Public Function ToString(ByRef DIVS As String) As String
            Dim e As String
            ' An empty name is replaced by a single space before writing, and the change sticks on
            ' this object.
            If Name = "" Then
                Name = " "
            End If
            ' Line format is Name, DIVS, Index, DIVS, Behave, CRLF; with a tab as DIVS, an
            ' automatic line load 0 becomes "LineLoad 0", a tab, "0", a tab, "2" and CRLF.
            e = Name & DIVS & CStr(Index) & DIVS & CStr(Behave) & vbCrLf
            Return e
        End Function

        Public Sub FromString(ByRef LB As LoadBehavior, ByRef e As String, ByRef MyVersion As Double, ByRef DIVS As String, ByRef n As Integer)
            ' Fields are found by searching for DIVS from n; n then moves by each field's length
            ' plus 1, so DIVS has to be a single character, and a Name containing DIVS would split
            ' in the wrong place. A missing separator makes IndexOf return -1 and Substring throw.
            Dim nn As Integer = e.IndexOf(DIVS, n)
            Dim e0 As String = e.Substring(n, (nn - n))
            LB.Name = e0
            n = n + e0.Length + 1
            nn = e.IndexOf(DIVS, n)
            e0 = e.Substring(n, (nn - n))
            ' CInt throws on non-numeric text, and nothing in this reader catches it.
            LB.Index = CInt(e0)
            n = n + e0.Length + 1
            ' The last field ends at CRLF, and n moves past it and those two characters so the
            ' next line's reader starts at its first character.
            nn = e.IndexOf(vbCrLf, n)
            e0 = e.Substring(n, (nn - n))
            LB.Behave = CInt(e0)
            n = n + e0.Length + 2
        End Sub
    End Class

End Module
End Namespace
