' Two routines turn per-stage statistical result entries (the STAT arrays plus one
' STAT_ConfidenceParameters record per stage) into a 5-column by 13-row string table, pass it to
' DrawTableGR, and write a note below it. DRAW_StatisticalSummaryTable pools the entries of every
' stage, and DRAW_StatisticalSummaryTableStage uses only stage MyN. Both follow the same order.
' First they count failed-spring entries for a warning. Then they sum each quantity over the
' entries that did not fail, counting only stages that enable that quantity, and divide the sums
' into averages. They also fold the confidence records into an envelope, fill the table, and draw
' it. Nothing is shared between calls.
Imports DEEPEX2014.MODgraphs
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Excavation
Imports MathNet.Numerics
Imports DEEPEX2014.MOD_TieBackClass
Imports MathNet.Numerics.LinearAlgebra
Imports DEEPEX2014.MOD_GeometryLelementClass
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    ''' <summary>
    ''' draws the table summarizing the statistical analysis data for all stages
    ''' </summary>
    Public Sub DRAW_StatisticalSummaryTable(ByRef g As Graphics, ByRef ST As List(Of Stage), ByVal ShowSupportStats As Boolean, ByVal MyU As Integer, ByVal MyXo As Integer, ByVal MyYo As Integer, ByVal tempTitleADD As String, ByRef DS As DesignSection, ByVal MyFontTitle As Font, ByVal MyFontCells As Font)
        ' Reports one table for all stages pooled together. The average column averages every
        ' valid entry of every stage, and the confidence column takes the worst value across the
        ' stages' confidence records.
        Dim i As Integer, k As Integer, m As Integer
        Dim myfont As New Font("Arial", 10, FontStyle.Regular)
        Dim mybrush As New SolidBrush(Color.Black)
        ' The entry count comes from stage 0 alone. ST must be non-empty, and every stage indexed
        ' below must have at least m+1 STAT entries.
        m = ST(0).STAT.GetUpperBound(0)
        Dim Dmax As Double = 0, Dmin As Double = 0, DmaxAVG As Double = 0, DminAVG As Double = 0, DmaxC As Double = 0, DminC As Double = 0
        Dim dvmax As Double = 0, dvmaxAVG As Double = 0, dvmaxC As Double = 0
        Dim Mmax As Double = 0, Mmin As Double = 0, MmaxAVG As Double = 0, MminAVG As Double = 0, MmaxC As Double = 0, MminC As Double = 0
        Dim Vmax As Double = 0, VmaxAVG As Double = 0, VmaxC As Double = 0
        Dim FSembedAVG As Double = 0, FSpassAVG As Double = 0, FSrotAVG As Double = 0, FSbasalAVG As Double = 0, FSslopeAVG As Double = 0
        Dim Valid_STAT As Integer = 0, SPgone As Integer = 0
        ' SPgone counts failures in stage 0 only. It feeds the percentage warning at the end and
        ' does not affect the numbers in the table.
        If DS.UseSprings Then
            For i = 0 To m
                If ST(0).STAT(i).SpringHasFailed = True Then SPgone += 1
            Next
        End If
        ' The factor-of-safety minima start at 1000, so a value only replaces the start when it is
        ' lower.
        Dim FSpassMin As Double = 1000, FSrotMin As Double = 1000, FSembedMin As Double = 1000, FSslopeMin As Double = 1000, FSbasalMin As Double = 1000
        ' The confidence factors of safety start at 1000 as well. If a stage supplies 1.8 and
        ' another 1.5, the cell shows 1.5, and a confidence value above 1000 would show as 1000.
        Dim FSpassC As Double = 1000, FSrotC As Double = 1000, FSembedC As Double = 1000, FSbasalC As Double = 1000, FSslopeC As Double = 1000
        ' Each sFS counter pairs with one table row: 1 is settlement, 2 embedment, 3 passive, 4
        ' rotation, 5 basal and 6 slope. The C counters count contributing confidence records, and
        ' sNcount counts stages whose confidence record did not fail.
        Dim sFS1count As Integer = 0, sFS2count As Integer = 0, sFS3count As Integer = 0, sFS4count As Integer = 0, sNcount As Integer = 0, sFS5count As Integer = 0, sFS6count As Integer = 0
        Dim sFS1countC As Integer = 0, sFS2countC As Integer = 0, sFS3countC As Integer = 0, sFS4countC As Integer = 0, sFS5countC As Integer = 0, sFS6countC As Integer = 0
        ' The first index is the column (0 name, 1 units, 2 average, 3 confidence, 4 count) and
        ' the second is the row. Rows 0 and 1 form a two-line header, and rows 2 to 12 each hold
        ' one result quantity.
        Dim MyStatRES(4, 12) As String
        'each design section may have a different number of stages
        For k = 0 To ST.Count - 1
            'for each design section determine max statistical results (average and confidence parameters)
            For i = 0 To m
                ' An entry is skipped only when springs are in use. Without springs, every entry
                ' is counted even if its SpringHasFailed flag is set.
                If DS.UseSprings = True Then If ST(k).STAT(i).SpringHasFailed = True Then Continue For
                ' Valid_STAT runs across all stages. With two stages of 100 entries each and 4
                ' failures, it ends at 196.
                Valid_STAT += 1
                'bending moment 
                Mmax = Math.Max(ST(k).STAT(i).Mmax, Mmax)
                Mmin = Math.Min(ST(k).STAT(i).Mmin, Mmin)
                'lateral displacement
                Dmax = Math.Max(ST(k).STAT(i).Dmax, Dmax)
                Dmin = Math.Min(ST(k).STAT(i).Dmin, Dmin)
                'vertical displacements
                If ST(k).SETTL_Calc = True Then dvmax = Math.Max(ST(k).STAT(i).Dvmax, dvmax)
                'shear forces
                Vmax = Math.Max(Vmax, ST(k).STAT(i).Vmax)

                'factors of safety
                If ST(k).Use_FS_Embed = True Then FSembedMin = Math.Min(FSembedMin, ST(k).STAT(i).FSembed)
                ' A factor of safety is considered only for stages that switch it on, so stages
                ' without it leave both the minimum and the count untouched.
                If ST(k).Use_FS_PAS = True Then FSpassMin = Math.Min(FSpassMin, ST(k).STAT(i).FSpass)
                If ST(k).Use_FS_ROT = True Then FSrotMin = Math.Min(FSrotMin, ST(k).STAT(i).FSrot)
                ' In VB the comparison binds tighter than And, so both Calculate_BasalFS and
                ' FS_BasalIsCalculated must be true.
                If ST(k).Calculate_BasalFS And ST(k).FS_BasalIsCalculated = True Then FSbasalMin = Math.Min(FSbasalMin, ST(k).STAT(i).FSbasal)
                If ST(k).AnalyzeSlopeStability And ST(k).SlopeStabIsCalculated = True Then FSslopeMin = Math.Min(FSslopeMin, ST(k).STAT(i).FSslope)
                ' Moments, shears and lateral displacements are summed for every valid entry, so
                ' they share the single divisor Valid_STAT.
                DmaxAVG += ST(k).STAT(i).Dmax
                DminAVG += ST(k).STAT(i).Dmin
                MmaxAVG += ST(k).STAT(i).Mmax
                MminAVG += ST(k).STAT(i).Mmin
                VmaxAVG += ST(k).STAT(i).Vmax
                ' Settlement has its own counter because only stages with SETTL_Calc contribute.
                ' Its average divides by sFS1count, not by Valid_STAT.
                If ST(k).SETTL_Calc = True Then
                    dvmaxAVG += ST(k).STAT(i).Dvmax
                    sFS1count += 1
                End If

                ' Each enabled factor of safety adds to its sum and its counter together, so the
                ' later division yields the mean over contributing entries only.
                If ST(k).Use_FS_Embed = True Then
                    FSembedAVG += ST(k).STAT(i).FSembed
                    sFS2count += 1
                End If

                If ST(k).Use_FS_PAS = True Then
                    FSpassAVG += ST(k).STAT(i).FSpass
                    sFS3count += 1
                End If

                If ST(k).Use_FS_ROT = True Then
                    FSrotAVG += ST(k).STAT(i).FSrot
                    sFS4count += 1
                End If

                ' The same two-flag test as the basal minimum above, so the sum and the minimum
                ' see the same entries.
                If ST(k).Calculate_BasalFS And ST(k).FS_BasalIsCalculated = True Then
                    FSbasalAVG += ST(k).STAT(i).FSbasal
                    sFS5count += 1
                End If
                If ST(k).AnalyzeSlopeStability And ST(k).SlopeStabIsCalculated = True Then
                    FSslopeAVG += ST(k).STAT(i).FSslope
                    sFS6count += 1
                End If
            Next

            ' The confidence record is used whenever its own failure flag is clear, whether or not
            ' DS.UseSprings is set. A stage with a failed record adds nothing to the confidence
            ' column.
            If ST(k).STAT_ConfidenceParameters.SpringHasFailed = False Then
                sNcount += 1
                'confidence parameters
                MmaxC = Math.Max(ST(k).STAT_ConfidenceParameters.Mmax, MmaxC)
                MminC = Math.Min(ST(k).STAT_ConfidenceParameters.Mmin, MminC)
                DmaxC = Math.Max(ST(k).STAT_ConfidenceParameters.Dmax, DmaxC)
                DminC = Math.Min(ST(k).STAT_ConfidenceParameters.Dmin, DminC)
                ' Within a counted record, settlement and each factor of safety are still gated by
                ' the stage's own flags. Their C counters can therefore be lower than sNcount.
                If ST(k).SETTL_Calc = True Then
                    sFS1countC += 1
                    dvmaxC = Math.Max(ST(k).STAT_ConfidenceParameters.Dvmax, dvmaxC)
                End If
                ' Shear is taken as the largest confidence Vmax over stages, floored at 0 like the
                ' moment and displacement envelopes.
                VmaxC = Math.Max(VmaxC, ST(k).STAT_ConfidenceParameters.Vmax)
                If ST(k).Use_FS_Embed = True Then
                    sFS2countC += 1
                    FSembedC = Math.Min(FSembedC, ST(k).STAT_ConfidenceParameters.FSembed)
                End If

                If ST(k).Use_FS_PAS = True Then
                    sFS3countC += 1
                    FSpassC = Math.Min(FSpassC, ST(k).STAT_ConfidenceParameters.FSpass)
                End If

                If ST(k).Use_FS_ROT = True Then
                    sFS4countC += 1
                    FSrotC = Math.Min(FSrotC, ST(k).STAT_ConfidenceParameters.FSrot)
                End If

                If ST(k).Calculate_BasalFS And ST(k).FS_BasalIsCalculated = True Then
                    FSbasalC = Math.Min(FSbasalC, ST(k).STAT_ConfidenceParameters.FSbasal)
                    sFS5countC += 1
                End If

                If ST(k).AnalyzeSlopeStability And ST(k).SlopeStabIsCalculated = True Then
                    FSslopeC = Math.Min(FSslopeC, ST(k).STAT_ConfidenceParameters.FSslope)
                    sFS6countC += 1
                End If

            End If

        Next

        ' The guard avoids dividing by zero when every entry failed. In that case the rows below
        ' show N/C instead of the zero sums.
        If Valid_STAT > 0 Then
            MmaxAVG = MmaxAVG / Valid_STAT
            MminAVG = MminAVG / Valid_STAT
            DmaxAVG = DmaxAVG / Valid_STAT
            DminAVG = DminAVG / Valid_STAT
            VmaxAVG = VmaxAVG / Valid_STAT
        End If
        ' Each optional quantity is divided by its own count. For entries 1.4, 1.6 and 1.8 the
        ' passive average is 4.8 / 3 = 1.6.
        If sFS1count > 0 Then dvmaxAVG = dvmaxAVG / sFS1count
        If sFS2count > 0 Then FSembedAVG = FSembedAVG / sFS2count
        If sFS3count > 0 Then FSpassAVG = FSpassAVG / sFS3count
        If sFS4count > 0 Then FSrotAVG = FSrotAVG / sFS4count
        If sFS5count > 0 Then FSbasalAVG = FSbasalAVG / sFS5count
        If sFS6count > 0 Then FSslopeAVG = FSslopeAVG / sFS6count

        'create data arrays
        MyStatRES(0, 0) = "Parameter"
        ' The headers read as two lines per column, for example "Average" over "Value" and "Number
        ' of" over "Data".
        MyStatRES(1, 0) = "Units"
        MyStatRES(2, 0) = "Average"
        MyStatRES(3, 0) = "Confidence"
        MyStatRES(4, 0) = "Number of"
        MyStatRES(0, 1) = "Description"
        MyStatRES(1, 1) = " - "
        MyStatRES(2, 1) = "Value"
        ' The confidence level is rounded to one decimal, so 95 gives "Level 95%".
        MyStatRES(3, 1) = "Level " & Math.Round(DS.STAT_Confidence, 1) & "%"
        MyStatRES(4, 1) = "Data"

        ' The row order set here must match the average, confidence and count rows filled below,
        ' which use the same second index.
        MyStatRES(0, 2) = "Max + Wall M"
        MyStatRES(0, 3) = "Max - Wall M"
        MyStatRES(0, 4) = "Max Shear V"
        MyStatRES(0, 5) = "Max + Wall dx"
        MyStatRES(0, 6) = "Max - Wall dx"
        MyStatRES(0, 7) = "Max Settlement dv"
        MyStatRES(0, 8) = "Toe FS Embedment"
        MyStatRES(0, 9) = "Toe FS Passive"
        MyStatRES(0, 10) = "Toe FS Rotation"
        MyStatRES(0, 11) = "Basal FS Index"
        MyStatRES(0, 12) = "Slope Stab. FS"

        ' Only codes 1 and 2 fill units. Any other MyU leaves the unit cells of rows 2 to 10
        ' empty.
        Select Case MyU
            Case 1 'US UNITS
                MyStatRES(1, 2) = "k-ft/ft"
                MyStatRES(1, 3) = "k-ft/ft"
                MyStatRES(1, 4) = "k/ft"
                MyStatRES(1, 5) = "inch"
                MyStatRES(1, 6) = "inch"
                MyStatRES(1, 7) = "inch"
                MyStatRES(1, 8) = " - "
                MyStatRES(1, 9) = " - "
                MyStatRES(1, 10) = " - "

            Case 2 'METRIC UNITS
                MyStatRES(1, 2) = "kN-m/m"
                MyStatRES(1, 3) = "kN-m/m"
                MyStatRES(1, 4) = "kN/m"
                MyStatRES(1, 5) = "cm"
                MyStatRES(1, 6) = "cm"
                MyStatRES(1, 7) = "cm"
                MyStatRES(1, 8) = " - "
                MyStatRES(1, 9) = " - "
                MyStatRES(1, 10) = " - "

        End Select
        ' The basal and slope rows get a dash outside the Select, so they are filled for any unit
        ' code.
        MyStatRES(1, 11) = " - "
        MyStatRES(1, 12) = " - "

        ' Numbers go into the string array through implicit conversion of the rounded Double.
        ' Moments, shear and displacements keep two decimals, and factors of safety keep three.
        If Valid_STAT > 0 Then
            MyStatRES(2, 2) = Math.Round(MmaxAVG, 2)
            MyStatRES(2, 3) = Math.Round(MminAVG, 2)
            MyStatRES(2, 4) = Math.Round(VmaxAVG, 2)
            MyStatRES(2, 5) = Math.Round(DmaxAVG, 2)
            MyStatRES(2, 6) = Math.Round(DminAVG, 2)
        Else
            MyStatRES(2, 2) = "N/C"
            MyStatRES(2, 3) = "N/C"
            MyStatRES(2, 4) = "N/C"
            MyStatRES(2, 5) = "N/C"
            MyStatRES(2, 6) = "N/C"
        End If
        ' Each optional row shows N/C when no entry contributed, rather than the zero left in its
        ' sum.
        If sFS1count > 0 Then MyStatRES(2, 7) = Math.Round(dvmaxAVG, 2) Else MyStatRES(2, 7) = "N/C"
        If sFS2count > 0 Then MyStatRES(2, 8) = Math.Round(FSembedAVG, 3) Else MyStatRES(2, 8) = "N/C"
        If sFS3count > 0 Then MyStatRES(2, 9) = Math.Round(FSpassAVG, 3) Else MyStatRES(2, 9) = "N/C"
        If sFS4count > 0 Then MyStatRES(2, 10) = Math.Round(FSrotAVG, 3) Else MyStatRES(2, 10) = "N/C"
        If sFS5count > 0 Then MyStatRES(2, 11) = Math.Round(FSbasalAVG, 3) Else MyStatRES(2, 11) = "N/C"
        If sFS6count > 0 Then MyStatRES(2, 12) = Math.Round(FSslopeAVG, 3) Else MyStatRES(2, 12) = "N/C"

        ' The five main confidence cells depend on whether at least one stage had a usable
        ' confidence record. The optional rows rely on their own C counters.
        If sNcount > 0 Then
            MyStatRES(3, 2) = Math.Round(MmaxC, 2)
            MyStatRES(3, 3) = Math.Round(MminC, 2)
            MyStatRES(3, 4) = Math.Round(VmaxC, 2)
            MyStatRES(3, 5) = Math.Round(DmaxC, 2)
            MyStatRES(3, 6) = Math.Round(DminC, 2)
        Else
            MyStatRES(3, 2) = "N/C"
            MyStatRES(3, 3) = "N/C"
            MyStatRES(3, 4) = "N/C"
            MyStatRES(3, 5) = "N/C"
            MyStatRES(3, 6) = "N/C"
        End If
        If sFS1countC > 0 Then MyStatRES(3, 7) = Math.Round(dvmaxC, 2) Else MyStatRES(3, 7) = "N/C"
        If sFS2countC > 0 Then MyStatRES(3, 8) = Math.Round(FSembedC, 3) Else MyStatRES(3, 8) = "N/C"
        If sFS3countC > 0 Then MyStatRES(3, 9) = Math.Round(FSpassC, 3) Else MyStatRES(3, 9) = "N/C"
        If sFS4countC > 0 Then MyStatRES(3, 10) = Math.Round(FSrotC, 3) Else MyStatRES(3, 10) = "N/C"
        If sFS5countC > 0 Then MyStatRES(3, 11) = Math.Round(FSbasalC, 3) Else MyStatRES(3, 11) = "N/C"
        If sFS6countC > 0 Then MyStatRES(3, 12) = Math.Round(FSslopeC, 3) Else MyStatRES(3, 12) = "N/C"

        ' The count column reports numbers of entries behind each average, not numbers of stages.
        ' Rows 2 to 6 all show Valid_STAT.
        MyStatRES(4, 2) = Valid_STAT
        MyStatRES(4, 3) = Valid_STAT
        MyStatRES(4, 4) = Valid_STAT
        MyStatRES(4, 5) = Valid_STAT
        MyStatRES(4, 6) = Valid_STAT
        ' These counts can be smaller than Valid_STAT because only stages that enable the quantity
        ' contribute.
        MyStatRES(4, 7) = sFS1count
        MyStatRES(4, 8) = sFS2count
        MyStatRES(4, 9) = sFS3count
        MyStatRES(4, 10) = sFS4count
        MyStatRES(4, 11) = sFS5count
        MyStatRES(4, 12) = sFS6count


        Dim s As String

        ' tempTitleADD is appended to the fixed title without changes.
        s = "Statistical Analysis Results for All Stages " & tempTitleADD
        ' The table array and the title are passed to DrawTableGR together with layout numbers and
        ' the caller's fonts.
        DrawTableGR(g, True, 2, 10, 1, MyXo, MyYo, MyStatRES, True, s, 10, 640, MyFontTitle, MyFontCells, False)
        s = "Notes: N/C= Not Calculated"
        ' The warning is added only when springs are in use and stage 0 had failed entries.
        If SPgone > 0 Then
            s &= vbCrLf
            ' The percentage is the failed share of stage 0's entries. For 3 failures with m = 99,
            ' it is 3 * 100 / 100 = 3%.
            s &= "Warning: Above Results do not include " & Math.Round((SPgone * 100) / (m + 1), 1) & "% Model Failure" & vbCrLf
            s &= "Where results could not be obtained."
        End If
        ' The note sits below the table at 13 rows times 20 plus 30, which is 290 units under
        ' MyYo.
        g.DrawString(s, myfont, mybrush, MyXo, MyYo + (MyStatRES.GetUpperBound(1) + 1) * 20 + 30)
        ' Only the font and brush made here are disposed. The caller's fonts and graphics object
        ' stay open.
        myfont.Dispose()
        mybrush.Dispose()
    End Sub
    ''' <summary>
    ''' Builds the same table from one stage, MyN, which must be a valid index into ST. Its
    ''' confidence column reflects just that stage's single confidence record.
    ''' </summary>
    Public Sub DRAW_StatisticalSummaryTableStage(ByVal MyN As Integer, ByRef g As Graphics, ByRef ST As List(Of Stage), ByVal ShowSupportStats As Boolean, ByVal MyU As Integer, ByVal MyXo As Integer, ByVal MyYo As Integer, ByVal tempTitleADD As String, ByRef DS As DesignSection, ByVal MyFontTitle As Font, ByVal MyFontCells As Font)
        Dim i As Integer, k As Integer, m As Integer
        Dim myfont As New Font("Arial", 10, FontStyle.Regular)
        Dim mybrush As New SolidBrush(Color.Black)
        ' m still comes from stage 0, so stage MyN must have at least as many
        ' STAT entries as stage 0.
        m = ST(0).STAT.GetUpperBound(0)
        ' As in the all-stages routine, some of these trackers never reach the table. Only the
        ' averages, confidence envelopes and counts are written out.
        Dim Dmax As Double = 0, Dmin As Double = 0, DmaxAVG As Double = 0, DminAVG As Double = 0, DmaxC As Double = 0, DminC As Double = 0
        Dim dvmax As Double = 0, dvmaxAVG As Double = 0, dvmaxC As Double = 0
        Dim Mmax As Double = 0, Mmin As Double = 0, MmaxAVG As Double = 0, MminAVG As Double = 0, MmaxC As Double = 0, MminC As Double = 0
        Dim Vmax As Double = 0, VmaxAVG As Double = 0, VmaxC As Double = 0
        Dim FSembedAVG As Double = 0, FSpassAVG As Double = 0, FSrotAVG As Double = 0, FSbasalAVG As Double = 0, FSslopeAVG As Double = 0
        Dim Valid_STAT As Integer = 0, SPgone As Integer = 0
        ' Failures are counted over indices 0 to m taken from stage 0, while the entries read
        ' belong to stage MyN.
        If DS.UseSprings Then
            For i = 0 To m
                ' The warning percentage is built from the failures of stage MyN.
                If ST(MyN).STAT(i).SpringHasFailed = True Then SPgone += 1
            Next
        End If
        Dim FSpassMin As Double = 1000, FSrotMin As Double = 1000, FSembedMin As Double = 1000, FSslopeMin As Double = 1000, FSbasalMin As Double = 1000
        ' Confidence factors of safety start at 1000, so the single record's value is shown unless
        ' it exceeds 1000.
        Dim FSpassC As Double = 1000, FSrotC As Double = 1000, FSembedC As Double = 1000, FSbasalC As Double = 1000, FSslopeC As Double = 1000
        Dim sFS1count As Integer = 0, sFS2count As Integer = 0, sFS3count As Integer = 0, sFS4count As Integer = 0, sNcount As Integer = 0, sFS5count As Integer = 0, sFS6count As Integer = 0
        Dim sFS1countC As Integer = 0, sFS2countC As Integer = 0, sFS3countC As Integer = 0, sFS4countC As Integer = 0, sFS5countC As Integer = 0, sFS6countC As Integer = 0
        ' Same layout as the all-stages table: the first index is the column and the second is the
        ' row.
        Dim MyStatRES(4, 12) As String
        'each design section may have a different number of stages
        k = MyN
        'for each design section determine max statistical results (average and confidence parameters)
        For i = 0 To m
            ' Same skip rule as the pooled routine. Failed entries are dropped only when springs
            ' are enabled.
            If DS.UseSprings = True Then If ST(k).STAT(i).SpringHasFailed = True Then Continue For
            ' Valid_STAT here counts only stage MyN's good entries. With 100 entries and 4
            ' failures, it is 96.
            Valid_STAT += 1
            'bending moment 
            Mmax = Math.Max(ST(k).STAT(i).Mmax, Mmax)
            Mmin = Math.Min(ST(k).STAT(i).Mmin, Mmin)
            'lateral displacement
            Dmax = Math.Max(ST(k).STAT(i).Dmax, Dmax)
            Dmin = Math.Min(ST(k).STAT(i).Dmin, Dmin)
            'vertical displacements
            If ST(k).SETTL_Calc = True Then dvmax = Math.Max(ST(k).STAT(i).Dvmax, dvmax)
            'shear forces
            Vmax = Math.Max(Vmax, ST(k).STAT(i).Vmax)

            'factors of safety
            If ST(k).Use_FS_Embed = True Then FSembedMin = Math.Min(FSembedMin, ST(k).STAT(i).FSembed)
            If ST(k).Use_FS_PAS = True Then FSpassMin = Math.Min(FSpassMin, ST(k).STAT(i).FSpass)
            If ST(k).Use_FS_ROT = True Then FSrotMin = Math.Min(FSrotMin, ST(k).STAT(i).FSrot)
            If ST(k).Calculate_BasalFS And ST(k).FS_BasalIsCalculated = True Then FSbasalMin = Math.Min(FSbasalMin, ST(k).STAT(i).FSbasal)
            If ST(k).AnalyzeSlopeStability And ST(k).SlopeStabIsCalculated = True Then FSslopeMin = Math.Min(FSslopeMin, ST(k).STAT(i).FSslope)
            ' Main quantities are summed over every valid entry of the stage and later divided by
            ' Valid_STAT.
            DmaxAVG += ST(k).STAT(i).Dmax
            DminAVG += ST(k).STAT(i).Dmin
            MmaxAVG += ST(k).STAT(i).Mmax
            MminAVG += ST(k).STAT(i).Mmin
            VmaxAVG += ST(k).STAT(i).Vmax
            ' If the stage has SETTL_Calc off, the settlement sum and count stay zero and the row
            ' shows N/C.
            If ST(k).SETTL_Calc = True Then
                dvmaxAVG += ST(k).STAT(i).Dvmax
                sFS1count += 1
            End If

            If ST(k).Use_FS_Embed = True Then
                FSembedAVG += ST(k).STAT(i).FSembed
                sFS2count += 1
            End If

            If ST(k).Use_FS_PAS = True Then
                FSpassAVG += ST(k).STAT(i).FSpass
                sFS3count += 1
            End If

            If ST(k).Use_FS_ROT = True Then
                FSrotAVG += ST(k).STAT(i).FSrot
                sFS4count += 1
            End If

            If ST(k).Calculate_BasalFS And ST(k).FS_BasalIsCalculated = True Then
                FSbasalAVG += ST(k).STAT(i).FSbasal
                sFS5count += 1
            End If
            If ST(k).AnalyzeSlopeStability And ST(k).SlopeStabIsCalculated = True Then
                FSslopeAVG += ST(k).STAT(i).FSslope
                sFS6count += 1
            End If
        Next

        ' With only one stage, sNcount ends at 0 or 1. The confidence cells are either all from
        ' this record or N/C.
        If ST(k).STAT_ConfidenceParameters.SpringHasFailed = False Then
            sNcount += 1
            'confidence parameters
            MmaxC = Math.Max(ST(k).STAT_ConfidenceParameters.Mmax, MmaxC)
            ' Although only one record is read, the zero start still clamps the results. Mmin is
            ' never shown above 0 and Mmax never below 0.
            MminC = Math.Min(ST(k).STAT_ConfidenceParameters.Mmin, MminC)
            DmaxC = Math.Max(ST(k).STAT_ConfidenceParameters.Dmax, DmaxC)
            DminC = Math.Min(ST(k).STAT_ConfidenceParameters.Dmin, DminC)
            If ST(k).SETTL_Calc = True Then
                sFS1countC += 1
                dvmaxC = Math.Max(ST(k).STAT_ConfidenceParameters.Dvmax, dvmaxC)
            End If
            VmaxC = Math.Max(VmaxC, ST(k).STAT_ConfidenceParameters.Vmax)
            If ST(k).Use_FS_Embed = True Then
                sFS2countC += 1
                FSembedC = Math.Min(FSembedC, ST(k).STAT_ConfidenceParameters.FSembed)
            End If

            If ST(k).Use_FS_PAS = True Then
                sFS3countC += 1
                FSpassC = Math.Min(FSpassC, ST(k).STAT_ConfidenceParameters.FSpass)
            End If

            If ST(k).Use_FS_ROT = True Then
                sFS4countC += 1
                FSrotC = Math.Min(FSrotC, ST(k).STAT_ConfidenceParameters.FSrot)
            End If

            If ST(k).Calculate_BasalFS And ST(k).FS_BasalIsCalculated = True Then
                FSbasalC = Math.Min(FSbasalC, ST(k).STAT_ConfidenceParameters.FSbasal)
                sFS5countC += 1
            End If

            If ST(k).AnalyzeSlopeStability And ST(k).SlopeStabIsCalculated = True Then
                FSslopeC = Math.Min(FSslopeC, ST(k).STAT_ConfidenceParameters.FSslope)
                sFS6countC += 1
            End If

        End If


        ' The division guards mirror the pooled routine, so a stage whose entries all failed shows
        ' N/C.
        If Valid_STAT > 0 Then
            MmaxAVG = MmaxAVG / Valid_STAT
            MminAVG = MminAVG / Valid_STAT
            DmaxAVG = DmaxAVG / Valid_STAT
            DminAVG = DminAVG / Valid_STAT
            VmaxAVG = VmaxAVG / Valid_STAT
        End If
        If sFS1count > 0 Then dvmaxAVG = dvmaxAVG / sFS1count
        If sFS2count > 0 Then FSembedAVG = FSembedAVG / sFS2count
        If sFS3count > 0 Then FSpassAVG = FSpassAVG / sFS3count
        If sFS4count > 0 Then FSrotAVG = FSrotAVG / sFS4count
        If sFS5count > 0 Then FSbasalAVG = FSbasalAVG / sFS5count
        If sFS6count > 0 Then FSslopeAVG = FSslopeAVG / sFS6count

        'create data arrays

        MyStatRES(0, 0) = "Parameter"
        MyStatRES(1, 0) = "Units"
        MyStatRES(2, 0) = "Average"
        MyStatRES(3, 0) = "Confidence"
        MyStatRES(4, 0) = "Number of"
        MyStatRES(0, 1) = "Description"
        MyStatRES(1, 1) = " - "
        MyStatRES(2, 1) = "Value"
        MyStatRES(3, 1) = "Level " & Math.Round(DS.STAT_Confidence, 1) & "%"
        MyStatRES(4, 1) = "Data"

        MyStatRES(0, 2) = "Max + Wall M"
        MyStatRES(0, 3) = "Max - Wall M"
        MyStatRES(0, 4) = "Max Shear V"
        MyStatRES(0, 5) = "Max + Wall dx"
        MyStatRES(0, 6) = "Max - Wall dx"
        MyStatRES(0, 7) = "Max Settlement dv"
        MyStatRES(0, 8) = "Toe FS Embedment"
        MyStatRES(0, 9) = "Toe FS Passive"
        MyStatRES(0, 10) = "Toe FS Rotation"
        MyStatRES(0, 11) = "Basal FS Index"
        MyStatRES(0, 12) = "Slope Stab. FS"

        ' Units come from the project's unit strings rather than a unit code. With UnitF "kN" and
        ' UnitL "m", the moment unit reads "kN-m/m".
        MyStatRES(1, 2) = DS.ProjectInfo.UnitF & "-" & DS.ProjectInfo.UnitL & "/" & DS.ProjectInfo.UnitL
        MyStatRES(1, 3) = DS.ProjectInfo.UnitF & "-" & DS.ProjectInfo.UnitL & "/" & DS.ProjectInfo.UnitL
        ' Shear uses force per length, for example "kN/m". The displacement rows below use UnitD
        ' directly.
        MyStatRES(1, 4) = DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
        MyStatRES(1, 5) = DS.ProjectInfo.UnitD
        MyStatRES(1, 6) = DS.ProjectInfo.UnitD
        MyStatRES(1, 7) = DS.ProjectInfo.UnitD
        MyStatRES(1, 8) = " - "
        MyStatRES(1, 9) = " - "
        MyStatRES(1, 10) = " - "
        MyStatRES(1, 11) = " - "
        MyStatRES(1, 12) = " - "

        ' Averages are rounded to two decimals for moments, shear and displacements, and to three
        ' for factors of safety, as in the pooled table.
        If Valid_STAT > 0 Then
            MyStatRES(2, 2) = Math.Round(MmaxAVG, 2)
            MyStatRES(2, 3) = Math.Round(MminAVG, 2)
            MyStatRES(2, 4) = Math.Round(VmaxAVG, 2)
            MyStatRES(2, 5) = Math.Round(DmaxAVG, 2)
            MyStatRES(2, 6) = Math.Round(DminAVG, 2)
        Else
            MyStatRES(2, 2) = "N/C"
            MyStatRES(2, 3) = "N/C"
            MyStatRES(2, 4) = "N/C"
            MyStatRES(2, 5) = "N/C"
            MyStatRES(2, 6) = "N/C"
        End If
        If sFS1count > 0 Then MyStatRES(2, 7) = Math.Round(dvmaxAVG, 2) Else MyStatRES(2, 7) = "N/C"
        If sFS2count > 0 Then MyStatRES(2, 8) = Math.Round(FSembedAVG, 3) Else MyStatRES(2, 8) = "N/C"
        If sFS3count > 0 Then MyStatRES(2, 9) = Math.Round(FSpassAVG, 3) Else MyStatRES(2, 9) = "N/C"
        If sFS4count > 0 Then MyStatRES(2, 10) = Math.Round(FSrotAVG, 3) Else MyStatRES(2, 10) = "N/C"
        If sFS5count > 0 Then MyStatRES(2, 11) = Math.Round(FSbasalAVG, 3) Else MyStatRES(2, 11) = "N/C"
        If sFS6count > 0 Then MyStatRES(2, 12) = Math.Round(FSslopeAVG, 3) Else MyStatRES(2, 12) = "N/C"

        ' The confidence values are this stage's record after the zero or 1000 clamping above.
        If sNcount > 0 Then
            MyStatRES(3, 2) = Math.Round(MmaxC, 2)
            MyStatRES(3, 3) = Math.Round(MminC, 2)
            MyStatRES(3, 4) = Math.Round(VmaxC, 2)
            MyStatRES(3, 5) = Math.Round(DmaxC, 2)
            MyStatRES(3, 6) = Math.Round(DminC, 2)
        Else
            MyStatRES(3, 2) = "N/C"
            MyStatRES(3, 3) = "N/C"
            MyStatRES(3, 4) = "N/C"
            MyStatRES(3, 5) = "N/C"
            MyStatRES(3, 6) = "N/C"
        End If
        If sFS1countC > 0 Then MyStatRES(3, 7) = Math.Round(dvmaxC, 2) Else MyStatRES(3, 7) = "N/C"
        If sFS2countC > 0 Then MyStatRES(3, 8) = Math.Round(FSembedC, 3) Else MyStatRES(3, 8) = "N/C"
        If sFS3countC > 0 Then MyStatRES(3, 9) = Math.Round(FSpassC, 3) Else MyStatRES(3, 9) = "N/C"
        If sFS4countC > 0 Then MyStatRES(3, 10) = Math.Round(FSrotC, 3) Else MyStatRES(3, 10) = "N/C"
        If sFS5countC > 0 Then MyStatRES(3, 11) = Math.Round(FSbasalC, 3) Else MyStatRES(3, 11) = "N/C"
        If sFS6countC > 0 Then MyStatRES(3, 12) = Math.Round(FSslopeC, 3) Else MyStatRES(3, 12) = "N/C"

        ' The counts are entries of stage MyN only, so they are at most m+1.
        MyStatRES(4, 2) = Valid_STAT
        MyStatRES(4, 3) = Valid_STAT
        MyStatRES(4, 4) = Valid_STAT
        MyStatRES(4, 5) = Valid_STAT
        MyStatRES(4, 6) = Valid_STAT
        MyStatRES(4, 7) = sFS1count
        MyStatRES(4, 8) = sFS2count
        MyStatRES(4, 9) = sFS3count
        MyStatRES(4, 10) = sFS4count
        MyStatRES(4, 11) = sFS5count
        MyStatRES(4, 12) = sFS6count


        Dim s As String

        ' The stage number is written into the title so tables for different stages can be told
        ' apart.
        s = "Statistical Analysis Results for Stage " & MyN & " " & tempTitleADD
        ' The call uses the same array shape and fonts as the pooled table but a different third
        ' layout number.
        DrawTableGR(g, True, 2, 12, 1, MyXo, MyYo, MyStatRES, True, s, 10, 640, MyFontTitle, MyFontCells, False)
        s = "Notes: N/C= Not Calculated"
        If SPgone > 0 Then
            s &= vbCrLf
            ' The failure percentage uses stage MyN's failures over m+1, the entry count taken
            ' from stage 0.
            s &= "Warning: Above Results do not include " & Math.Round((SPgone * 100) / (m + 1), 1) & "% Model Failure" & vbCrLf
            s &= "Where results could not be obtained."
        End If
        ' The note offset is computed from the array's row bound, so adding rows to MyStatRES
        ' moves the note down automatically.
        g.DrawString(s, myfont, mybrush, MyXo, MyYo + (MyStatRES.GetUpperBound(1) + 1) * 20 + 30)
        ' Disposes only what this routine created. The caller keeps ownership of g and both fonts
        ' passed in.
        myfont.Dispose()
        mybrush.Dispose()

    End Sub

End Module
End Namespace
