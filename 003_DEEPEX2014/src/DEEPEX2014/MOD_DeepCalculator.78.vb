' Collects per-stage extremes from several result sets and reduces them to confidence values for
' each stage. CALC_StageStatistics is called once for each result index nI. For every stage it
' reads the wall moments, shears and displacements, the support forces and the stage safety
' factors, and writes the extremes into ST(i).STAT(nI). Once every STAT slot is filled,
' CALC_ConfidenceLevels runs CALC_StageConfidenceLevels on each stage. That method gathers each
' quantity across the STAT entries, passes the set to Calculate_ConfidenceLevels, and stores the
' result in STAT_ConfidenceParameters. The SpringHasFailed flags set in the first step decide
' which entries the spring and finite element branches keep.
Imports DEEPEX2014.NET
Imports DEEPEX2014.MOD_DesignWorksheet
Imports DEEPEX2014.MOD_LSE1
Imports DEEPEX2014.MOD_MatrixAnalysis
Imports DEEPEX2014.MOD_DeepExSection
Imports DEEPEX2014.MOD_DeepExFormat
Imports DEEPEX2014.MOD_GeoTemplateMacro
Imports DEEPEX2014.MOD_Springs
Imports DEEPEX2014.MOD_Statistics


Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Fills slot nI of every stage's STAT array, where stage i is column i of the wall result
    ''' matrices. STAT(nI) must already exist, and so must its Rmax and Rmin arrays sized to the
    ''' support count. The method never resizes them. Call it once per result set before
    ''' CALC_StageConfidenceLevels reads the whole STAT array.
    ''' </summary>
    Public Sub CALC_StageStatistics(ByRef ST As List(Of Stage), ByRef MyW As WallResults, ByRef SP As List(Of Support), ByVal nI As Integer, ByRef UseSprings As Boolean, ByRef MyScratch As ScratchWriter, ByRef DS As DesignSection)
        'determine maximums and minimas for each stage and define stage statistics
        Dim i, j, i0, i1, ni3 As Integer
        ' MaxVal and MinVal are reused as accumulators for moments, displacements and shears in
        ' turn, so each block resets them first.
        Dim MaxVal, MinVal As Double
        ' ni3 is the last support index. It is -1 when there are no supports, which skips the
        ' reaction block below.
        ni3 = SP.Count - 1
        For i = 0 To ST.Count - 1

            'MaxM
            MaxVal = 0
            ' Both accumulators start at zero, so Mmax is never below 0 and Mmin never above 0.
            ' Example with S=2 and node moments -30 and 10: -M/S gives 15 and -5, so Mmax=15 and
            ' Mmin=-5. If every value were positive, Mmin would stay 0.
            MinVal = 0
            For j = 0 To MyW.RES.M.GetUpperBound(0)
                ' Moments are sign-flipped and divided by MyW.S before comparison, so the stored
                ' extremes are in these scaled units.
                MaxVal = Math.Max(-MyW.RES.M(j, i) / MyW.S, MaxVal)
                MinVal = Math.Min(-MyW.RES.M(j, i) / MyW.S, MinVal)
            Next
            ST(i).STAT(nI).Mmax = MaxVal
            ST(i).STAT(nI).Mmin = MinVal

            'MaxD
            MaxVal = 0
            MinVal = 0
            ' Displacement rows are bounded by the moment matrix's first dimension, so dx must
            ' have at least as many rows as RES.M.
            For j = 0 To MyW.RES.M.GetUpperBound(0)
                MaxVal = Math.Max(MyW.dx(j, i), MaxVal)
                MinVal = Math.Min(MyW.dx(j, i), MinVal)
            Next
            ST(i).STAT(nI).Dmax = MaxVal
            ST(i).STAT(nI).Dmin = MinVal

            'MaxV
            MaxVal = 0
            MinVal = 0
            ' MinVal is reused here as a second maximum, holding the largest |VI|/S while MaxVal
            ' holds the largest |VJ|/S. Example with S=2, VJ={3,-8} and VI={-5,4}: MaxVal=4 and
            ' MinVal=2.5, so Vmax=4.
            For j = 0 To MyW.RES.M.GetUpperBound(0)
                MaxVal = Math.Max(Math.Abs(MyW.RES.VJ(j, i)) / MyW.S, MaxVal)
                MinVal = Math.Max(Math.Abs(MyW.RES.VI(j, i)) / MyW.S, MinVal)
            Next
            ST(i).STAT(nI).Vmax = Math.Max(MaxVal, MinVal)

            'Stability
            If ST(i).Use_FS_Embed = True Then
                ' When a factor of safety is enabled, the stage's current toe value is copied.
                ' Otherwise -1 is stored as a marker.
                ST(i).STAT(nI).FSembed = ST(i).ToeFSembed
            Else
                ST(i).STAT(nI).FSembed = -1
            End If
            If ST(i).Use_FS_PAS = True Then
                ST(i).STAT(nI).FSpass = ST(i).ToeFSpas
            Else
                ST(i).STAT(nI).FSpass = -1
            End If
            If ST(i).Use_FS_ROT = True Then
                ST(i).STAT(nI).FSrot = ST(i).ToeFSrot
            Else
                ST(i).STAT(nI).FSrot = -1
            End If
            ' Basal and slope factors need both the request flag and the calculated flag. The
            ' slope factor also needs the critical surface to report that a rotational value
            ' exists. Any missing condition stores -1.
            If ST(i).Calculate_BasalFS = True And ST(i).FS_BasalIsCalculated = True Then
                ST(i).STAT(nI).FSbasal = ST(i).FS_BasalStability
            Else
                ST(i).STAT(nI).FSbasal = -1
            End If
            If ST(i).SlopeStabIsCalculated = True And ST(i).AnalyzeSlopeStability = True Then
                If ST(i).SLPcrit.FSrotExists = True Then
                    ST(i).STAT(nI).FSslope = ST(i).SLPcrit.FSrot
                Else
                    ST(i).STAT(nI).FSslope = -1
                End If
            Else
                ST(i).STAT(nI).FSslope = -1
            End If

            'Settlements
            If ST(i).SETTL_Calculated = True And ST(i).SETTL_Calc = True Then
                ST(i).STAT(nI).Dvmax = 0
                ' Dvmax restarts at 0, so a settlement profile with only negative values yields 0.
                ' When settlements are off or not calculated, Dvmax is left untouched.
                For j = 0 To ST(i).SETTL_dv.GetUpperBound(0)
                    ST(i).STAT(nI).Dvmax = Math.Max(ST(i).STAT(nI).Dvmax, ST(i).SETTL_dv(j))
                Next
            End If
            ' Logging happens only when a scratch writer is supplied. The values written are the
            ' ones just stored in STAT(nI).
            If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Statistical Embedmened Factor of Safety: FSembed= " & ST(i).STAT(nI).FSembed)
            If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Statistical Passive Factor of Safety: FSpass= " & ST(i).STAT(nI).FSpass)
            If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Statistical Rotation Factor of Safety: FSrot= " & ST(i).STAT(nI).FSrot)
            If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Statistical Basal Factor of Safety: FSbas= " & ST(i).STAT(nI).FSbasal)
            If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Statistical Slope Factor of Safety: FSslope= " & ST(i).STAT(nI).FSslope)

            If ni3 >= 0 Then
                For j = 0 To ni3
                    If SP(j).IsActive(i) = True Then
                        ' Each active support takes the larger (or smaller) of the value already
                        ' in Rmax(j) (or Rmin(j)) and its Fx for this stage, then divides that by
                        ' the support's S. Inactive supports keep whatever the slot held.
                        ST(i).STAT(nI).Rmax(j) = Math.Max(ST(i).STAT(nI).Rmax(j), SP(j).Fx(i)) / SP(j).S
                        ST(i).STAT(nI).Rmin(j) = Math.Min(ST(i).STAT(nI).Rmin(j), SP(j).Fx(i)) / SP(j).S
                    End If
                Next
            End If

            'Springs Failure
            If UseSprings = True Then
                ' With springs, a stage whose spring solution did not finish is marked as failed
                ' for this result set. The confidence step then leaves it out.
                If ST(i).SpringIsCalculated = True Then
                    ST(i).STAT(nI).SpringHasFailed = False
                Else
                    ST(i).STAT(nI).SpringHasFailed = True
                End If
            End If
            ' This check runs after the spring check. When finite elements are enabled, its flag,
            ' taken from the first staging's FEM_IsCalculated for stage i, overwrites the spring
            ' result.
            If DS.UseFE = True And Enable_FEM = True Then
                If DS.Staging(0).S(i).FEM_IsCalculated = True Then
                    ST(i).STAT(nI).SpringHasFailed = False
                Else
                    ST(i).STAT(nI).SpringHasFailed = True
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Reduces the STAT entries of one stage, numbered MyN, to single values in
    ''' STAT_ConfidenceParameters. The conventional, spring and finite element branches run in that
    ''' order when their flags are set. A later branch overwrites the values written by an earlier
    ''' one.
    ''' </summary>
    Public Sub CALC_StageConfidenceLevels(ByVal MyN As Integer, ByRef ST As Stage, ByRef MyW As WallResults, ByRef SP As List(Of Support), ByVal MyConf As Double, ByRef DS As DesignSection)
        ' MYZ holds the samples for one quantity at a time. STD0 and STD1 receive outputs from
        ' Calculate_ConfidenceLevels. n1 is the number of samples left out as failed.
        Dim i, j, ISTOP As Integer, MYZ(), STD0, STD1 As Double, ni3 As Integer, n1 As Integer
        Dim SpringFailed As Boolean
        n1 = 0
        ' ISTOP covers every STAT slot, so all slots must have been filled by CALC_StageStatistics
        ' beforehand.
        ISTOP = ST.STAT.GetUpperBound(0)
        ' Sizes the reaction result arrays to the support count. Any exception here is swallowed,
        ' and the arrays keep their prior size.
        Try
            ni3 = SP.Count - 1
            If ni3 >= 0 Then
                ReDim ST.STAT_ConfidenceParameters.Rmax(ni3)
                ReDim ST.STAT_ConfidenceParameters.Rmin(ni3)
            End If
        Catch ex As Exception
        End Try

        'Conventional
        If DS.UseConventional = True Then

            'Mmax
            ReDim MYZ(ISTOP)
            For i = 0 To ISTOP
                MYZ(i) = ST.STAT(i).Mmax
            Next
            ' n1 stays 0 in the conventional branch, so every STAT entry is passed in. A False
            ' return is stored as SpringHasFailed=True. Only the Mmax call sets that flag.
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            If SpringFailed = False Then
                ST.STAT_ConfidenceParameters.SpringHasFailed = True
            Else
                ST.STAT_ConfidenceParameters.SpringHasFailed = False
            End If
            ' Upper-type quantities (Mmax, Vmax, Dmax, Dvmax, Rmax) take STD0. Lower-type
            ' quantities and all factors of safety take STD1.
            ST.STAT_ConfidenceParameters.Mmax = STD0
            If DS.UseSprings = True Then
            End If


            'Mmin
            For i = 0 To ISTOP
                MYZ(i) = ST.STAT(i).Mmin
            Next
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            ST.STAT_ConfidenceParameters.Mmin = STD1
            If DS.UseSprings = True Then
            End If

            'Vmax
            For i = 0 To ISTOP
                MYZ(i) = ST.STAT(i).Vmax
            Next
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            ST.STAT_ConfidenceParameters.Vmax = STD0

            'Dmax
            For i = 0 To ISTOP
                MYZ(i) = ST.STAT(i).Dmax
            Next
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            ST.STAT_ConfidenceParameters.Dmax = STD0

            'Dmin
            For i = 0 To ISTOP
                MYZ(i) = ST.STAT(i).Dmin
            Next
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            ST.STAT_ConfidenceParameters.Dmin = STD1

            ' STD0 and STD1 are cleared before the optional quantities. Each block below runs only
            ' under the same flags that let CALC_StageStatistics fill those STAT fields.
            STD0 = 0
            STD1 = 0

            If ST.SETTL_Calculated = True And ST.SETTL_Calc = True Then
                For i = 0 To ISTOP
                    MYZ(i) = ST.STAT(i).Dvmax
                Next
                SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                ST.STAT_ConfidenceParameters.Dvmax = STD0
            End If
            If ST.Use_FS_Embed = True Then
                For i = 0 To ISTOP
                    MYZ(i) = ST.STAT(i).FSembed
                Next
                SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                ST.STAT_ConfidenceParameters.FSembed = STD1
            End If
            If ST.Use_FS_ROT = True Then
                For i = 0 To ISTOP
                    MYZ(i) = ST.STAT(i).FSrot
                Next
                SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                ST.STAT_ConfidenceParameters.FSrot = STD1
            End If
            If ST.Use_FS_PAS = True Then
                For i = 0 To ISTOP
                    MYZ(i) = ST.STAT(i).FSpass
                Next
                SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                ST.STAT_ConfidenceParameters.FSpass = STD1
            End If
            If ST.Calculate_BasalFS = True And ST.FS_BasalIsCalculated = True Then
                For i = 0 To ISTOP
                    MYZ(i) = ST.STAT(i).FSbasal
                Next
                SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                ST.STAT_ConfidenceParameters.FSbasal = STD1
            End If
            If ST.AnalyzeSlopeStability = True And ST.SlopeStabIsCalculated = True Then
                For i = 0 To ISTOP
                    MYZ(i) = ST.STAT(i).FSslope
                Next
                SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                ST.STAT_ConfidenceParameters.FSslope = STD1
            End If

            'Rmax and Rmin
            Try
                ' The loop is bounded by the design section's support count but indexes SP. An
                ' exception ends the whole reaction pass silently, leaving later supports at their
                ' prior values.
                ni3 = DS.Supports.Count - 1
                If ni3 >= 0 Then
                    For j = 0 To ni3
                        ' Reactions are reduced only for supports active in this stage, so
                        ' inactive supports keep their prior confidence values.
                        If SP(j).IsActive(MyN) = True Then
                            'Rmax
                            For i = 0 To ISTOP
                                MYZ(i) = ST.STAT(i).Rmax(j)
                            Next
                            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                            ST.STAT_ConfidenceParameters.Rmax(j) = STD0
                            'Rmin
                            For i = 0 To ISTOP
                                MYZ(i) = ST.STAT(i).Rmin(j)
                            Next
                            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                            ST.STAT_ConfidenceParameters.Rmin(j) = STD1
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try

        End If

        'Springs
        If DS.UseSprings = True Then

            'Mmax
            ReDim MYZ(ISTOP)
            ' MYI and N are declared inside this block, so the finite element branch can declare
            ' its own.
            Dim MYI, N As Integer
            MYI = -1
            n1 = 0
            ' Only entries not marked as failed are packed into MYZ, which grows one slot at a
            ' time. For example, with five entries where entries 1 and 3 failed, MYZ ends up
            ' holding entries 0, 2 and 4, and n1 is 2. If every entry failed, MYZ is not resized
            ' and keeps its earlier contents.
            For i = 0 To ISTOP
                If ST.STAT(i).SpringHasFailed = False Then
                    MYI += 1
                    ReDim Preserve MYZ(MYI)
                    MYZ(MYI) = ST.STAT(i).Mmax
                Else
                    n1 += 1
                End If
            Next
            ' Here n1 tells Calculate_ConfidenceLevels how many entries were dropped. Its result
            ' is again inverted into SpringHasFailed.
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            If SpringFailed = False Then
                ST.STAT_ConfidenceParameters.SpringHasFailed = True
            Else
                ST.STAT_ConfidenceParameters.SpringHasFailed = False
            End If
            ST.STAT_ConfidenceParameters.Mmax = STD0

            'Mmin
            MYI = -1
            n1 = 0
            For i = 0 To ISTOP
                If ST.STAT(i).SpringHasFailed = False Then
                    MYI += 1
                    ReDim Preserve MYZ(MYI)
                    MYZ(MYI) = ST.STAT(i).Mmin
                Else
                    n1 += 1
                End If
            Next
            STD1 = 0
            STD0 = 0
            ' STD0 and STD1 are cleared before each call, so an output the routine leaves unset
            ' reads 0 rather than the previous quantity's value.
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            ST.STAT_ConfidenceParameters.Mmin = STD1

            'Vmax
            MYI = -1
            n1 = 0
            For i = 0 To ISTOP
                If ST.STAT(i).SpringHasFailed = False Then
                    MYI += 1
                    ReDim Preserve MYZ(MYI)
                    MYZ(MYI) = ST.STAT(i).Vmax
                Else
                    n1 += 1
                End If
            Next
            STD1 = 0
            STD0 = 0
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            ST.STAT_ConfidenceParameters.Vmax = STD0

            'Dmax
            MYI = -1
            n1 = 0
            For i = 0 To ISTOP
                If ST.STAT(i).SpringHasFailed = False Then
                    MYI += 1
                    ReDim Preserve MYZ(MYI)
                    MYZ(MYI) = ST.STAT(i).Dmax
                Else
                    n1 += 1
                End If
            Next
            STD1 = 0
            STD0 = 0
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            ST.STAT_ConfidenceParameters.Dmax = STD0

            'Dmin
            MYI = -1
            n1 = 0
            For i = 0 To ISTOP
                If ST.STAT(i).SpringHasFailed = False Then
                    MYI += 1
                    ReDim Preserve MYZ(MYI)
                    MYZ(MYI) = ST.STAT(i).Dmin
                Else
                    n1 += 1
                End If
            Next
            STD1 = 0
            STD0 = 0
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            ST.STAT_ConfidenceParameters.Dmin = STD1

            'Dvmax
            MYI = -1
            n1 = 0
            For i = 0 To ISTOP
                If ST.STAT(i).SpringHasFailed = False Then
                    ' If settlements are off, nothing is packed and MYZ still holds the Dmin
                    ' samples. The call still runs, but its result is stored only under the same
                    ' settlement flags.
                    If ST.SETTL_Calc = True And ST.SETTL_Calculated = True Then
                        MYI += 1
                        ReDim Preserve MYZ(MYI)
                        MYZ(MYI) = ST.STAT(i).Dvmax
                    End If
                Else
                    n1 += 1
                End If
            Next
            STD1 = 0
            STD0 = 0
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            If ST.SETTL_Calc = True And ST.SETTL_Calculated = True Then ST.STAT_ConfidenceParameters.Dvmax = STD0

            ' Factors of safety use the same filtering. Entries stored as -1 by
            ' CALC_StageStatistics are still passed in whenever the factor is enabled.
            If ST.Use_FS_Embed = True Then
                'FSembed
                MYI = -1
                n1 = 0
                For i = 0 To ISTOP
                    If ST.STAT(i).SpringHasFailed = False Then
                        MYI += 1
                        ReDim Preserve MYZ(MYI)
                        MYZ(MYI) = ST.STAT(i).FSembed
                    Else
                        n1 += 1
                    End If
                Next
                STD1 = 0
                STD0 = 0
                SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                ST.STAT_ConfidenceParameters.FSembed = STD1
            End If
            If ST.Use_FS_ROT = True Then
                'FSrot
                MYI = -1
                n1 = 0
                For i = 0 To ISTOP
                    If ST.STAT(i).SpringHasFailed = False Then
                        MYI += 1
                        ReDim Preserve MYZ(MYI)
                        MYZ(MYI) = ST.STAT(i).FSrot
                    Else
                        n1 += 1
                    End If
                Next
                STD1 = 0
                STD0 = 0
                SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                ST.STAT_ConfidenceParameters.FSrot = STD1
            End If

            If ST.Use_FS_PAS = True Then
                'FSpass
                MYI = -1
                n1 = 0
                For i = 0 To ISTOP
                    If ST.STAT(i).SpringHasFailed = False Then
                        MYI += 1
                        ReDim Preserve MYZ(MYI)
                        MYZ(MYI) = ST.STAT(i).FSpass
                    Else
                        n1 += 1
                    End If
                Next
                STD1 = 0
                STD0 = 0
                SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                ST.STAT_ConfidenceParameters.FSpass = STD1
            End If

            'Rmax and Rmin
            Try
                ' Unlike the conventional branch, this loop has no ni3 >= 0 guard. With no
                ' supports the range is empty anyway.
                ni3 = DS.Supports.Count - 1
                For j = 0 To ni3
                    If SP(j).IsActive(MyN) = True Then
                        'Rmax
                        MYI = -1
                        n1 = 0
                        For i = 0 To ISTOP
                            If ST.STAT(i).SpringHasFailed = False Then
                                MYI += 1
                                ReDim Preserve MYZ(MYI)
                                MYZ(MYI) = ST.STAT(i).Rmax(j)
                            Else
                                n1 += 1
                            End If
                        Next
                        STD1 = 0
                        STD0 = 0
                        SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                        ST.STAT_ConfidenceParameters.Rmax(j) = STD0

                        'Rmin
                        MYI = -1
                        n1 = 0
                        For i = 0 To ISTOP
                            If ST.STAT(i).SpringHasFailed = False Then
                                MYI += 1
                                ReDim Preserve MYZ(MYI)
                                MYZ(MYI) = ST.STAT(i).Rmin(j)
                            Else
                                n1 += 1
                            End If
                        Next
                        STD1 = 0
                        STD0 = 0
                        SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                        ST.STAT_ConfidenceParameters.Rmin(j) = STD1
                    End If
                Next
            Catch ex As Exception
            End Try

        End If

        'FEM
        If DS.UseFE = True And Enable_FEM = True Then

            'Mmax
            ReDim MYZ(ISTOP)
            ' The finite element branch repeats the spring branch's filtering. Here
            ' SpringHasFailed reflects FEM_IsCalculated, because CALC_StageStatistics gives the
            ' finite element check the last word.
            Dim MYI, N As Integer
            MYI = -1
            n1 = 0
            For i = 0 To ISTOP
                ' Entries whose finite element solution did not finish are counted in n1 instead
                ' of being packed into MYZ.
                If ST.STAT(i).SpringHasFailed = False Then
                    MYI += 1
                    ReDim Preserve MYZ(MYI)
                    MYZ(MYI) = ST.STAT(i).Mmax
                Else
                    n1 += 1
                End If
            Next
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            If SpringFailed = False Then
                ST.STAT_ConfidenceParameters.SpringHasFailed = True
            Else
                ST.STAT_ConfidenceParameters.SpringHasFailed = False
            End If
            ST.STAT_ConfidenceParameters.Mmax = STD0

            'Mmin
            MYI = -1
            n1 = 0
            For i = 0 To ISTOP
                If ST.STAT(i).SpringHasFailed = False Then
                    MYI += 1
                    ReDim Preserve MYZ(MYI)
                    MYZ(MYI) = ST.STAT(i).Mmin
                Else
                    n1 += 1
                End If
            Next
            STD1 = 0
            STD0 = 0
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            ST.STAT_ConfidenceParameters.Mmin = STD1

            'Vmax
            MYI = -1
            n1 = 0
            For i = 0 To ISTOP
                If ST.STAT(i).SpringHasFailed = False Then
                    MYI += 1
                    ReDim Preserve MYZ(MYI)
                    MYZ(MYI) = ST.STAT(i).Vmax
                Else
                    n1 += 1
                End If
            Next
            STD1 = 0
            STD0 = 0
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            ST.STAT_ConfidenceParameters.Vmax = STD0

            'Dmax
            MYI = -1
            n1 = 0
            For i = 0 To ISTOP
                If ST.STAT(i).SpringHasFailed = False Then
                    MYI += 1
                    ReDim Preserve MYZ(MYI)
                    MYZ(MYI) = ST.STAT(i).Dmax
                Else
                    n1 += 1
                End If
            Next
            STD1 = 0
            STD0 = 0
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            ST.STAT_ConfidenceParameters.Dmax = STD0

            'Dmin
            MYI = -1
            n1 = 0
            For i = 0 To ISTOP
                If ST.STAT(i).SpringHasFailed = False Then
                    MYI += 1
                    ReDim Preserve MYZ(MYI)
                    MYZ(MYI) = ST.STAT(i).Dmin
                Else
                    n1 += 1
                End If
            Next
            STD1 = 0
            STD0 = 0
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            ST.STAT_ConfidenceParameters.Dmin = STD1

            'Dvmax
            MYI = -1
            n1 = 0
            For i = 0 To ISTOP
                If ST.STAT(i).SpringHasFailed = False Then
                    If ST.SETTL_Calc = True And ST.SETTL_Calculated = True Then
                        MYI += 1
                        ReDim Preserve MYZ(MYI)
                        MYZ(MYI) = ST.STAT(i).Dvmax
                    End If
                Else
                    n1 += 1
                End If
            Next
            STD1 = 0
            STD0 = 0
            ' As in the spring branch, the settlement result is kept only when settlements were
            ' both requested and calculated.
            SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
            If ST.SETTL_Calc = True And ST.SETTL_Calculated = True Then ST.STAT_ConfidenceParameters.Dvmax = STD0

            If ST.Use_FS_Embed = True Then
                'FSembed
                MYI = -1
                n1 = 0
                For i = 0 To ISTOP
                    If ST.STAT(i).SpringHasFailed = False Then
                        MYI += 1
                        ReDim Preserve MYZ(MYI)
                        MYZ(MYI) = ST.STAT(i).FSembed
                    Else
                        n1 += 1
                    End If
                Next
                STD1 = 0
                STD0 = 0
                SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                ST.STAT_ConfidenceParameters.FSembed = STD1
            End If

            If ST.Use_FS_ROT = True Then
                'FSrot
                MYI = -1
                n1 = 0
                For i = 0 To ISTOP
                    If ST.STAT(i).SpringHasFailed = False Then
                        MYI += 1
                        ReDim Preserve MYZ(MYI)
                        MYZ(MYI) = ST.STAT(i).FSrot
                    Else
                        n1 += 1
                    End If
                Next
                STD1 = 0
                STD0 = 0
                SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                ST.STAT_ConfidenceParameters.FSrot = STD1
            End If

            If ST.Use_FS_PAS = True Then
                'FSpass
                MYI = -1
                n1 = 0
                For i = 0 To ISTOP
                    If ST.STAT(i).SpringHasFailed = False Then
                        MYI += 1
                        ReDim Preserve MYZ(MYI)
                        MYZ(MYI) = ST.STAT(i).FSpass
                    Else
                        n1 += 1
                    End If
                Next
                STD1 = 0
                STD0 = 0
                SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                ST.STAT_ConfidenceParameters.FSpass = STD1
            End If

            'Rmax and Rmin
            Try
                ' Any exception in the reaction pass is caught and silently ends it for the
                ' remaining supports.
                ni3 = DS.Supports.Count - 1
                For j = 0 To ni3
                    If SP(j).IsActive(MyN) = True Then
                        'Rmax
                        MYI = -1
                        n1 = 0
                        For i = 0 To ISTOP
                            If ST.STAT(i).SpringHasFailed = False Then
                                MYI += 1
                                ReDim Preserve MYZ(MYI)
                                MYZ(MYI) = ST.STAT(i).Rmax(j)
                            Else
                                n1 += 1
                            End If
                        Next
                        STD1 = 0
                        STD0 = 0
                        SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                        ST.STAT_ConfidenceParameters.Rmax(j) = STD0

                        'Rmin
                        MYI = -1
                        n1 = 0
                        For i = 0 To ISTOP
                            If ST.STAT(i).SpringHasFailed = False Then
                                MYI += 1
                                ReDim Preserve MYZ(MYI)
                                MYZ(MYI) = ST.STAT(i).Rmin(j)
                            Else
                                n1 += 1
                            End If
                        Next
                        STD1 = 0
                        STD0 = 0
                        SpringFailed = Calculate_ConfidenceLevels(MYZ, n1, MyConf, STD0, STD1)
                        ST.STAT_ConfidenceParameters.Rmin(j) = STD1
                    End If
                Next
            Catch ex As Exception
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Runs the confidence reduction for each stage in list order, passing the list index as the
    ''' stage number used for support activity checks.
    ''' </summary>
    Public Sub CALC_ConfidenceLevels(ByRef ST As List(Of Stage), ByRef MyW As WallResults, ByRef SP As List(Of Support), ByVal MyConf As Double, ByRef DS As DesignSection)

        'determines confidence levels for different parameters
        Dim i As Integer
        For i = 0 To ST.Count - 1
            ' Each stage is reduced independently. MyW is passed along unchanged.
            CALC_StageConfidenceLevels(i, ST(i), MyW, SP, MyConf, DS)
        Next

    End Sub

End Module
End Namespace
