' Chooses wall sections by trial analysis: each candidate sheet pile, steel beam or timber
' thickness is loaded and checked against the governing loads, and the lightest or thinnest one
' whose stress ratio does not exceed 1 is kept. The sheet pile optimizers take candidates either
' from the sheet pile database or from a list the caller passes in, which ReturnListOfSheetpiles
' can build. They can limit candidates to the current pile's manufacturer, convert each one to a
' SteelBeam, reduce it for corrosion loss and run the steel combined check. ReturnListOfSteelBeams
' only assembles candidate sections, filtered by a depth band and member type, without analysing
' them. The timber routine picks the governing side by moment, factors the loads by the stage
' safety factor, analyses six nominal thicknesses and writes the chosen one into the wall,
' optionally letting the user pick from a sorted list.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.DEEPEX2014
Imports System.Math
Imports DeepEx3D
Imports System.Security.Cryptography

Namespace DEEPEX2014
Partial Module MOD_Walls



    ''' <summary>
    ''' Returns True when a database sheet pile passes the combined check; on success MySH becomes
    ''' the chosen section and MyB and MyResult hold its check, otherwise MySH is untouched and MyB
    ''' holds the last candidate's check. OverrideFileNumber is only forwarded to the database list
    ''' read.
    ''' </summary>
    Public Function Optimize_Sheet_Pile(ByRef MyW As Wall, ByRef MySH As SheetPile, ByRef MyL As BeamLoad, ByRef MyB As Beam_Check, ByRef MyResult As String, ByRef MyC As Steel_Code, ByVal KeepSameMan As Boolean,
                                        ByRef MyU As Integer, ByRef TlossCalc As Double, ByRef MyI As ProjectInformation, Optional ByVal OverrideFileNumber As Integer = -1) As Boolean
        Dim MyBeamCalc As New SteelBeamCalculator
        Dim i As Integer, n As Integer, sa As Integer
        Dim sheetname As New List(Of String)
        Dim sheetW As New List(Of Double)
        Dim sheetA As New List(Of Double)
        Dim sheetH As New List(Of Double)
        Dim sheetManu As New List(Of String)
        Dim myratio() As Double
        Dim AcceptableSheets() As Boolean
        Dim Found As Boolean = False
        Dim Mymanu As String
        ' One result object collects analysis output for every candidate and is never reset
        ' between them.
        Dim D As New MyXML_Result
        Dim MySB As New SteelBeam
        Dim SHX As New SheetPile

        Try
            ' If reading the manufacturer throws, "N/A" is used, which disables the
            ' same-manufacturer filter so every section is considered.
            Mymanu = MySH.Manufacturer
        Catch ex As Exception
            Mymanu = "N/A"
        End Try


        'update arrays
        UpdateSheetPileListFromDatabase_ARRAY(sheetname, sheetManu, sheetH, sheetA, sheetW, MyI.UnitSystem, OverrideFileNumber)


        ' myratio and AcceptableSheets cover the full list; entries never analysed keep False and
        ' 0, so the selection loop ignores them.
        n = sheetname.Count - 1
        ReDim myratio(n)
        ReDim AcceptableSheets(n)
        n = n - 1
        sa = n
        ' The manufacturer filter applies only when it is requested and a manufacturer was
        ' actually read.
        If KeepSameMan = False Or Mymanu = "N/A" Then
            For i = 0 To sa
                ' SHX and MySB are reused for every candidate, so each pass overwrites the
                ' previous section's properties.
                Call GetSheetPileFromDatabase(sheetname(i), SHX, MyI.UnitSystem, True, -1)
                'deal with sheetpile corrosion here
                Call Transfer_Sheet_To_Beam(SHX, MySB, MyW.Esteel, MyW.FySteel, MyU, MyW.S)
                ' A positive thickness loss smaller than the flange thickness Tf shrinks the beam
                ' properties to the remaining thickness, e.g. Tf 0.5 with loss 0.1 is analysed at
                ' 0.4; a loss equal to or above Tf drops the section.
                If TlossCalc > 0 Then
                    If TlossCalc < SHX.Tf Then
                        'correct MySB with corrosion
                        Dim iCorr As New SheetPileCorrosion
                        iCorr.AdjustBeamProperties(MySB, SHX.Tf - TlossCalc, SHX.Tf, D, MyI)
                    Else
                        ' Skipping leaves AcceptableSheets(i) False, so a fully corroded section
                        ' is never chosen even though its default ratio of 0 would pass the ratio
                        ' test.
                        Continue For
                    End If
                End If
                Call MyBeamCalc.Analyze_SteelBeamComb(MySB, MyL, MyB, MyResult, MyC, MyU, MyW.SteelMatIndex, False, D, MyI, Nothing)
                ' Only this branch replaces the database area and weight with the analysed beam's
                ' values, so corrosion-reduced weights drive the choice here; the
                ' same-manufacturer branch keeps database weights.
                sheetA(i) = MySB.A
                sheetW(i) = MySB.W
                myratio(i) = MyB.StressCheck
                AcceptableSheets(i) = True
            Next
        Else
            'only consider the same manufacturer's sheetpiles

            For i = 0 To sa
                ' Case-insensitive manufacturer match; non-matching sections are marked
                ' unacceptable without being loaded.
                If sheetManu(i).ToUpper = Mymanu.ToUpper Then

                    Call GetSheetPileFromDatabase(sheetname(i), SHX, MyI.UnitSystem, True, -1)

                    Call Transfer_Sheet_To_Beam(SHX, MySB, MyW.Esteel, MyW.FySteel, MyU, MyW.S)
                    If TlossCalc > 0 Then
                        If TlossCalc < SHX.Tf Then
                            'correct MySB with corrosion
                            Dim iCorr As New SheetPileCorrosion
                            iCorr.AdjustBeamProperties(MySB, SHX.Tf - TlossCalc, SHX.Tf, D, MyI)
                        Else
                            Continue For
                        End If
                    End If

                    Call MyBeamCalc.Analyze_SteelBeamComb(MySB, MyL, MyB, MyResult, MyC, MyU, MyW.SteelMatIndex, False, D, MyI, Nothing)
                    myratio(i) = MyB.StressCheck
                    AcceptableSheets(i) = True
                Else
                    AcceptableSheets(i) = False
                End If
            Next
        End If

        'find best ratio case
        Dim BestCaseIndex As Integer = -1
        ' Starts far above any real weight so the first passing section always becomes the best so
        ' far.
        Dim BestCaseSize As Double = 1.0E+10
        For i = 0 To sa

            ' A section qualifies only if it was analysed and its ratio is at most 1; the lightest
            ' by sheetW wins, and because of <= a later section of equal weight replaces an
            ' earlier one.
            If AcceptableSheets(i) = True And myratio(i) <= 1 Then
                'see if weight is better 
                Try
                    'determination by weight
                    If sheetW(i) <= BestCaseSize Then
                        BestCaseSize = sheetW(i)
                        BestCaseIndex = i
                    End If
                Catch ex As Exception

                End Try
            End If
        Next
        ' The loop left MySB and MyB describing the last section tried, so the winner is reloaded,
        ' corroded again and re-analysed to make MyB and MyResult match the returned section.
        If BestCaseIndex >= 0 Then
            Call GetSheetPileFromDatabase(sheetname(BestCaseIndex), SHX, MyI.UnitSystem, True, -1)

            Call Transfer_Sheet_To_Beam(SHX, MySB, MyW.Esteel, MyW.FySteel, MyU, MyW.S)
            ' This is the same corrosion rule as in the loop; a winner never has a loss at or
            ' above Tf, because such sections were skipped.
            If TlossCalc > 0 And TlossCalc < SHX.Tf Then
                'correct MySB with corrosion
                Dim iCorr As New SheetPileCorrosion
                iCorr.AdjustBeamProperties(MySB, SHX.Tf - TlossCalc, SHX.Tf, D, MyI)
            End If

            Call MyBeamCalc.Analyze_SteelBeamComb(MySB, MyL, MyB, MyResult, MyC, MyU, MyW.SteelMatIndex, False, D, MyI, Nothing)

            ' The caller's sheet pile is replaced only here; with no qualifying section it keeps
            ' its old value.
            MySH = SHX

            Found = True
        End If

        Return Found
    End Function

    ''' <summary>
    ''' Uses the same selection as the database overload, but every entry of SHEETS is a candidate
    ''' and names, weights, areas and manufacturers are copied from the list rather than read from
    ''' the database.
    ''' </summary>
    Public Function Optimize_Sheet_Pile(ByRef MyW As Wall, ByRef MySH As SheetPile, ByRef MyL As BeamLoad, ByRef MyB As Beam_Check, ByRef MyResult As String, ByRef MyC As Steel_Code, ByVal KeepSameMan As Boolean,
                                        ByRef MyU As Integer, ByRef TlossCalc As Double, ByRef MyI As ProjectInformation, ByRef SHEETS As List(Of SheetPile)) As Boolean
        Dim MyBeamCalc As New SteelBeamCalculator
        Dim i As Integer, n As Integer, sa As Integer
        Dim sheetname As New List(Of String)
        Dim sheetW As New List(Of Double)
        Dim sheetA As New List(Of Double)
        Dim sheetH As New List(Of Double)
        Dim sheetManu As New List(Of String)
        Dim myratio() As Double
        Dim AcceptableSheets() As Boolean
        Dim Found As Boolean = False
        Dim Mymanu As String
        Dim D As New MyXML_Result
        Dim MySB As New SteelBeam

        Try
            Mymanu = MySH.Manufacturer
        Catch ex As Exception
            Mymanu = "N/A"
        End Try

        'update arrays from list of sheetpiles
        For i = 0 To SHEETS.Count - 1
            sheetname.Add(SHEETS(i).Designation)
            sheetH.Add(SHEETS(i).h)
            sheetW.Add(SHEETS(i).W)
            sheetA.Add(SHEETS(i).A)
            sheetManu.Add(SHEETS(i).Manufacturer)
        Next

        n = sheetname.Count - 1
        ReDim myratio(n)
        ReDim AcceptableSheets(n)
        sa = n
        If KeepSameMan = False Or Mymanu = "N/A" Then
            For i = 0 To sa
                Dim iSHEET As New SheetPile
                ' Each candidate comes straight from SHEETS; this overload makes no database
                ' lookups.
                iSHEET = SHEETS(i)
                Call Transfer_Sheet_To_Beam(iSHEET, MySB, MyW.Esteel, MyW.FySteel, MyU, MyW.S)
                'check to see if we need to modify due to corrosion
                If TlossCalc > 0 Then
                    ' As in the database overload, a loss at or above Tf skips the section and
                    ' leaves it unacceptable.
                    If TlossCalc < iSHEET.Tf Then
                        'correct MySB with corrosion
                        Dim iCorr As New SheetPileCorrosion
                        iCorr.AdjustBeamProperties(MySB, iSHEET.Tf - TlossCalc, iSHEET.Tf, D, MyI)
                    Else
                        Continue For
                    End If
                End If
                Call MyBeamCalc.Analyze_SteelBeamComb(MySB, MyL, MyB, MyResult, MyC, MyU, MyW.SteelMatIndex, False, D, MyI, Nothing)
                sheetA(i) = MySB.A
                ' Only this branch overwrites the list weights with the analysed, possibly
                ' corrosion-reduced, values used for selection.
                sheetW(i) = MySB.W
                myratio(i) = MyB.StressCheck
                AcceptableSheets(i) = True
            Next
        Else
            'only consider the same manufacturer's sheetpiles
            For i = 0 To sa
                If sheetManu(i).ToUpper = Mymanu.ToUpper Then
                    Dim iSHEET As New SheetPile
                    iSHEET = SHEETS(i)
                    Call Transfer_Sheet_To_Beam(iSHEET, MySB, MyW.Esteel, MyW.FySteel, MyU, MyW.S)
                    'check to see if we need to modify due to corrosion
                    If TlossCalc > 0 Then
                        If TlossCalc < iSHEET.Tf Then
                            'correct MySB with corrosion
                            Dim iCorr As New SheetPileCorrosion
                            iCorr.AdjustBeamProperties(MySB, iSHEET.Tf - TlossCalc, iSHEET.Tf, D, MyI)
                        Else
                            Continue For
                        End If
                    End If

                    Call MyBeamCalc.Analyze_SteelBeamComb(MySB, MyL, MyB, MyResult, MyC, MyU, MyW.SteelMatIndex, False, D, MyI, Nothing)
                    myratio(i) = MyB.StressCheck
                    AcceptableSheets(i) = True
                Else
                    AcceptableSheets(i) = False
                End If
            Next
        End If

        'find best ratio case
        Dim BestCaseIndex As Integer = -1
        Dim BestCaseSize As Double = 1.0E+10
        For i = 0 To sa

            If AcceptableSheets(i) = True And myratio(i) <= 1 Then
                'see if weight is better 
                Try
                    'determination by weight
                    If sheetW(i) <= BestCaseSize Then
                        BestCaseSize = sheetW(i)
                        BestCaseIndex = i
                    End If
                Catch ex As Exception

                End Try
            End If
        Next
        If BestCaseIndex >= 0 Then
            Dim iSHEET As New SheetPile
            ' The winner is analysed again so MyB and MyResult describe it rather than the last
            ' candidate looped over.
            iSHEET = SHEETS(BestCaseIndex)
            Call Transfer_Sheet_To_Beam(iSHEET, MySB, MyW.Esteel, MyW.FySteel, MyU, MyW.S)
            If TlossCalc > 0 And TlossCalc < iSHEET.Tf Then
                'correct MySB with corrosion
                Dim iCorr As New SheetPileCorrosion
                iCorr.AdjustBeamProperties(MySB, iSHEET.Tf - TlossCalc, iSHEET.Tf, D, MyI)
            End If
            Call MyBeamCalc.Analyze_SteelBeamComb(MySB, MyL, MyB, MyResult, MyC, MyU, MyW.SteelMatIndex, False, D, MyI, Nothing)
            MySH = iSHEET
            Found = True
        End If

        Return Found
    End Function

    ''' <summary>
    ''' Loads SheetPile objects from the database, either all of them or only those whose
    ''' manufacturer matches MySH's, ignoring case; nothing is analysed. The result is a List(Of
    ''' SheetPile), the type the list-based Optimize_Sheet_Pile overload accepts.
    ''' </summary>
    Public Function ReturnListOfSheetpiles(ByRef MySH As SheetPile, ByVal KeepSameMan As Boolean, ByRef MyI As ProjectInformation, Optional ByVal OverrideFileNumber As Integer = -1) As List(Of SheetPile)

        Dim ListOfSheets As New List(Of SheetPile)
        Dim MyBeamCalc As New SteelBeamCalculator
        Dim i As Integer, n As Integer
        Dim sheetname As New List(Of String)
        Dim sheetW As New List(Of Double)
        Dim sheetA As New List(Of Double)
        Dim sheetH As New List(Of Double)
        Dim sheetManu As New List(Of String)
        Dim myratio() As Double
        Dim Mymanu As String

        Try
            Mymanu = MySH.Manufacturer
        Catch ex As Exception
            ' If the manufacturer cannot be read, "N/A" turns off the filter and the unfiltered
            ' list is returned.
            Mymanu = "N/A"
        End Try

        'update arrays
        UpdateSheetPileListFromDatabase_ARRAY(sheetname, sheetManu, sheetH, sheetA, sheetW, MyI.UnitSystem, OverrideFileNumber)
        n = sheetname.Count - 1
        ReDim myratio(n)
        n = n - 1
        If KeepSameMan = False Or Mymanu = "N/A" Then
            For i = 0 To n
                ' A new SheetPile per entry keeps every list element a separate object filled by
                ' its own database read.
                Dim iSheet As New SheetPile
                Call GetSheetPileFromDatabase(sheetname(i), iSheet, MyI.UnitSystem, True, -1)
                ListOfSheets.Add(iSheet)
            Next
        Else
            For i = 0 To n
                If sheetManu(i).ToUpper = Mymanu.ToUpper Then
                    Dim iSheet As New SheetPile
                    Call GetSheetPileFromDatabase(sheetname(i), iSheet, MyI.UnitSystem, True, -1)
                    ListOfSheets.Add(iSheet)
                End If
            Next
        End If
        Return ListOfSheets
    End Function

    ''' <summary>
    ''' Returns steel sections from the member database, optionally limited to a depth band around
    ''' MyS.D and to MyS's member type; no checks run here, so callers must analyse the list
    ''' themselves.
    ''' </summary>
    Public Function ReturnListOfSteelBeams(ByRef MyS As SteelBeam, ByVal KeepSameBeamDepth As Boolean, ByVal KeepWithinLimits As Boolean, ByVal Dplus As Double, ByVal Dminus As Double,
                                          ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef MyStandard As Integer, Optional ByVal DiagonalSizeLimits As List(Of Double) = Nothing, Optional ByVal KLR_MAX As Double = -1) As List(Of SteelBeam)

        Dim Bname() As String, BW() As Double, Bd() As Double, BA() As Double, kBtype() As Integer
        Dim U_Bound As Double, L_Bound As Double
        Dim ListOfBeams As New List(Of SteelBeam)

        ' The list reader receives -1 when MyS.Type is 3 and 1 for every other type.
        Dim BeamType As Integer = 1
        'determination of beamtype
        If MyS.Type = 3 Then BeamType = -1

        'Setting diagonal limits 
        Dim diagonalSizeLimitsInches As List(Of Double)
        Dim i As Integer
        Dim SelectedNames() As String
        ' Diagonal size limits are scaled by ConvLD before the database read; when none are given
        ' the scaled list stays Nothing and is passed on as Nothing.
        If DiagonalSizeLimits IsNot Nothing Then
            diagonalSizeLimitsInches = New List(Of Double)
            For i = 0 To DiagonalSizeLimits.Count - 1
                diagonalSizeLimitsInches.Add(DiagonalSizeLimits(i) * MyI.ConvLD)
            Next
        End If
        ' The list fills BW with the depths and Bd with the weights (BM_D, BM_W).
        Call UpdateBeamListFromDataBase_ARRAY(Bname, BW, Bd, BA, kBtype, MyStandard, ReadMetricSteelMemberDatabase, BeamType, MyU, ReadCanadianSteelMemberDatabase, diagonalSizeLimitsInches)

        Dim nAnsM As Integer = Bname.GetUpperBound(0)
        ' When the reader leaves slot 0 blank, the last entry moves into it and the arrays shrink
        ' by one, so no name is blank and no section is lost: "", A, B, C becomes C, A, B.
        If Bname(0) = "" Then
            'had to readd the lightest shape to the list to allow for stability calculations and redesign
            Bname(0) = Bname(nAnsM)
            BW(0) = BW(nAnsM)
            Bd(0) = Bd(nAnsM)
            BA(0) = BA(nAnsM)
            kBtype(0) = kBtype(nAnsM)

            nAnsM = nAnsM - 1
            ReDim Preserve Bname(nAnsM)
            ReDim Preserve BW(nAnsM)
            ReDim Preserve Bd(nAnsM)
            ReDim Preserve BA(nAnsM)
            ReDim Preserve kBtype(nAnsM)
        End If
        ' The bound is read again because the block above may have shortened the arrays.
        nAnsM = Bname.GetUpperBound(0)
        ReDim SelectedNames(nAnsM)
        If KeepSameBeamDepth = False Then
            If KeepWithinLimits = False Then
                For i = 0 To nAnsM
                    Dim NextBeam As New SteelBeam
                    ' Every section is fully loaded before any filtering, so the database is read
                    ' once per listed name.
                    Call GetSteelBeamFromDataBaseNew(Bname(i), NextBeam, ReadMetricSteelMemberDatabase, MyU, False)
                    ListOfBeams.Add(NextBeam)
                Next
            Else
                ' The depth band surrounds the current section: D 18 with Dminus 2 and Dplus 4
                ' keeps depths 16 through 22, both ends included.
                L_Bound = MyS.D - Dminus
                U_Bound = MyS.D + Dplus
                For i = 0 To nAnsM
                    Dim NextBeam As New SteelBeam
                    Call GetSteelBeamFromDataBaseNew(Bname(i), NextBeam, ReadMetricSteelMemberDatabase, MyU, False)
                    ' BW holds depths, as noted above the list read, and the member type must
                    ' equal MyS.Type.
                    If BW(i) >= L_Bound And BW(i) <= U_Bound And NextBeam.Type = MyS.Type Then
                        ListOfBeams.Add(NextBeam)
                    End If
                Next
            End If
        Else
            ' Keeping the same depth applies exactly the band and type filter used by
            ' KeepWithinLimits, whatever value KeepWithinLimits was given.
            KeepWithinLimits = True
            L_Bound = MyS.D - Dminus
            U_Bound = MyS.D + Dplus

            For i = 0 To nAnsM
                Dim NextBeam As New SteelBeam
                Call GetSteelBeamFromDataBaseNew(Bname(i), NextBeam, ReadMetricSteelMemberDatabase, MyU, False)
                If BW(i) >= L_Bound And BW(i) <= U_Bound And NextBeam.Type = MyS.Type Then
                    If BW(i) >= L_Bound And BW(i) <= U_Bound Then
                        ListOfBeams.Add(NextBeam)
                    End If
                End If
            Next
        End If

        Return ListOfBeams
    End Function

    ''' <summary>
    ''' Picks a timber sheet pile thickness from six nominal sizes by checking the governing left or
    ''' right critical moment, writes it to MyW.W and returns True only when a size is chosen; with
    ''' OptAsk the user picks among passing sizes, otherwise the smallest passing size is taken.
    ''' </summary>
    Public Function Redesign_Wall_TimberSheetPile(ByRef MyW As Wall, ByVal nCritL As Integer, ByVal iCritL As Integer, ByVal nCritR As Integer, ByVal iCritR As Integer, ByVal LuXL As Double, ByVal LuXR As Double, MyS_Code As Integer, ByVal MyR As DEEP_Redesign, ByRef MyU As Integer,
                                                  ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MyWres As WallResults, ByRef OptAsk As Boolean, ByRef p3 As Project3D_Deep)
        Dim ListOfSizes As New List(Of Double)
        Dim MyBeamCheck1 As New Beam_Check
        Dim MyBeamCheck2 As New Beam_Check
        Dim MyLoad1 As New BeamLoad
        Dim MyLoad2 As New BeamLoad
        Dim ErrorStr As String = ""
        Dim Mysuccess As Boolean
        Dim D As New MyXML_Result
        ' Candidate thicknesses are listed in ascending order and converted below when UnitSystem
        ' is greater than 1.
        ListOfSizes.Add(1.5)
        ListOfSizes.Add(2)
        ListOfSizes.Add(3)
        ListOfSizes.Add(4)
        ListOfSizes.Add(5)
        ListOfSizes.Add(6)

        Dim MyC As Beam_Check, MyL As BeamLoad
        Dim iCrit As Integer, nCrit As Integer
        Dim Dim1 As Double, MyFsec As Double, VC As Double
        Dim ListOfSizes_INT() As Integer, ListOfSizes_DBL() As Double, ListOfSizes_STR() As String
        Dim ListOfSizes_Text() As String

        If DS.ProjectInfo.UnitSystem > 1 Then
            Dim MyI As Integer = 1
            Dim Uconv As UnitConversion = DetermineUnitConvertor(MyI, DS.ProjectInfo.UnitSystem)
            For i As Integer = 0 To ListOfSizes.Count - 1
                ' Each size is converted and rounded to rDx places, so the analysis later uses the
                ' rounded user-unit value.
                Dim1 = ListOfSizes(i) * Uconv.Dx 'convert to user unit setting
                ListOfSizes(i) = Round(Dim1, Uconv.rDx)
            Next
        End If
        'establish load conditions
        MyBeamCheck1.Kx = 1.0
        MyBeamCheck1.Ky = 1.0
        MyBeamCheck1.CmX = 1.0
        MyBeamCheck1.CmY = 1.0
        MyBeamCheck1.Cb = 1.0
        MyBeamCheck1.AnA = 90#
        MyBeamCheck1.AnB = 0
        MyBeamCheck1.Lx = LuXL 'in inches
        MyBeamCheck1.Ly = 0
        MyBeamCheck1.Lb = 0
        MyBeamCheck1.IncludeWeight = False
        ' Only the size of the moment is kept, while the axial load keeps its sign.
        MyLoad1.Mx = Abs(MyWres.RES.M(iCritL, nCritL)) 'kip-ft
        MyLoad1.P = MyWres.RES.P(iCritL, nCritL) 'compressive+

        'establish load conditions
        MyBeamCheck2.Kx = 1.0
        MyBeamCheck2.Ky = 1.0
        MyBeamCheck2.CmX = 1.0
        MyBeamCheck2.CmY = 1.0
        MyBeamCheck2.Cb = 1.0
        MyBeamCheck2.AnA = 90#
        MyBeamCheck2.AnB = 0
        MyBeamCheck2.Lx = LuXR 'in inches
        MyBeamCheck2.Ly = 0
        MyBeamCheck2.Lb = 0
        MyBeamCheck2.IncludeWeight = False
        MyLoad2.Mx = Abs(MyWres.RES.M(iCritR, nCritR)) 'kip-ft
        MyLoad2.P = MyWres.RES.P(iCritR, nCritR) 'compressive+

        'use the critical/governing Mmax sets MyC and MyL
        MyC = New Beam_Check
        MyL = New BeamLoad

        Dim MyT As Double = MyW.Sheet.Tf
        ' On equal moments the right side governs.
        If MyLoad2.Mx >= MyLoad1.Mx Then
            ' The governing side also fixes iCrit and nCrit, which choose the stage for the safety
            ' factor and the forces factored below.
            MyC = MyBeamCheck2
            MyL = MyLoad2
            iCrit = iCritR
            nCrit = nCritR
        Else
            MyC = MyBeamCheck1
            MyL = MyLoad1
            iCrit = iCritL
            nCrit = nCritL
        End If

        'get factor of safety (lower FS)
        MyFsec = DS.Staging(Windex).S(nCrit).FS_STR_Wall
        If TimberCodes(DS.TimberCodeIndex).IsService = True Then MyFsec = 1.0

        Dim MyBeamCalc As New MOD_TimberDesign.TimberPileSTRdesign
        Dim MyLoadF As BeamLoad
        Dim MySheet As New Wall
        VC = Math.Max(System.Math.Abs(MyWres.RES.VI(iCrit, nCrit)), System.Math.Abs(MyWres.RES.VJ(iCrit, nCrit)))
        'get factored load conditions
        MyLoadF.Mx = System.Math.Abs(MyWres.RES.M(iCrit, nCrit) * MyFsec) 'kip-ft
        MyLoadF.P = MyWres.RES.P(iCrit, nCrit) * MyFsec 'compressive+

        'iterate thru all the possible sizes starting from lightest to heaviest
        Dim ListOfratios As New List(Of Double)

        'LET'S DETERMINE IF CURRENT STAGE CONTAINS SURCHARGE
        Dim IsSurchargeCondition As Boolean = False
        ' Wall condition 1 marks a surcharge stage, and that flag is passed to every timber
        ' analysis.
        If DS.Staging(Windex).S(nCrit).WallConditions = 1 Then IsSurchargeCondition = True

        For i As Integer = 0 To ListOfSizes.Count - 1
            Dim mySize As Double = ListOfSizes(i)
            Dim mySizeinches As Double = p3.GeneralInfo.ConvLD * mySize
            ' A fresh result object per size makes each analysis write into its own record.
            D = New MyXML_Result
            MyBeamCalc.Analyze(D, mySize, mySizeinches, MyC.Lx, MyLoadF, MyC, DS.ProjectInfo, p3.Timber(MyW.TimberMatIndex), TimberCodes(DS.TimberCodeIndex), p3.GeneralInfo.ConvLD, 1, MyC.Lx, False, IsSurchargeCondition, False, 0, 0)
            ' The ratio is read back from MyC after each analysis, so ListOfratios(i) lines up
            ' with ListOfSizes(i).
            ListOfratios.Add(MyC.StressCheck)
        Next

        'selection process 
        'ideally go for smallest section ratio should be under 1
        Dim LimitUpper As Integer = -1
        Dim d1 As Integer = -1
        For i As Integer = 0 To ListOfSizes.Count - 1
            ' Only ratios in (0, 1] pass, so a zero ratio counts as not passing; passing sizes are
            ' appended, with the INT array holding the index back into ListOfSizes.
            If ListOfratios(i) <= 1 And ListOfratios(i) > 0 Then
                LimitUpper = LimitUpper + 1
                ReDim Preserve ListOfSizes_INT(LimitUpper)
                ReDim Preserve ListOfSizes_DBL(LimitUpper)
                ReDim Preserve ListOfSizes_STR(LimitUpper)
                Dim CurSize As Double = ListOfSizes(i) * DS.ProjectInfo.ConvLD
                ' Dim1 is reused here as the smallest passing size, seeded by the first passing
                ' entry; because the sizes ascend, d1 ends on the first passing size.
                If LimitUpper = 0 Then Dim1 = CurSize
                ListOfSizes_INT(LimitUpper) = i
                ListOfSizes_DBL(LimitUpper) = (ListOfSizes(i) * DS.ProjectInfo.ConvLD)
                ListOfSizes_STR(LimitUpper) = CStr(CurSize) & ", Stress check= " & CStr(Math.Round(ListOfratios(i), 3))
                Try
                    If CurSize <= Dim1 Then
                        Dim1 = CurSize
                        d1 = i
                    End If
                Catch ex As Exception

                End Try
            End If
        Next
        If d1 >= 0 Then
            ' Sorting runs only when a size passed, since the arrays are never allocated
            ' otherwise; it fills ListOfSizes_Text for the selection form.
            Call SortListRedesignList(ListOfSizes_DBL, ListOfSizes_INT, ListOfSizes_STR, 10, DS.ProjectInfo, ListOfSizes_Text, False)
        End If


        'select process from list of results
        If OptAsk = True Then
            If d1 >= 0 Then
                Dim iForm As New FRM_OptimizeSlabsSelect(ListOfSizes_INT, ListOfSizes_DBL, ListOfSizes_Text, 0, "Timber sheet pile thickness optimization")
                ' The row picked in the form is mapped through ListOfSizes_INT back to an index
                ' into ListOfSizes.
                d1 = ListOfSizes_INT(iForm.MyVAL)
            Else
                ErrorStr = "Optimization failed to find a proper timber sheet pile section."
                ' With no passing size d1 stays -1 and the wall thickness is left unchanged; the
                ' message box is suppressed in silent mode.
                If RunInSilentMode = False Then MsgBox(ErrorStr, MsgBoxStyle.OkOnly, "Optimization: Routine failed to find proper timber sheet thickness")
            End If
        End If

        'confirm selection
        If d1 >= 0 Then
            Mysuccess = True
            ' The chosen size is scaled by ConvDX into the wall thickness; Mysuccess stays False
            ' when nothing was chosen.
            MyW.W = ListOfSizes(d1) * DS.ProjectInfo.ConvDX
        End If

        Return Mysuccess
    End Function

End Module
End Namespace
