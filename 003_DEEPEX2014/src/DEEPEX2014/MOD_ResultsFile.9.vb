' Reads one stage's pore-pressure grid from a delimited results file, and writes slope-stability
' points, slices and surface lines as delimited text lines. Reading uses ReadFileLineAndResetN to
' load the next line into e and reset the cursor nC. GetTextToCharNew then takes successive fields
' up to delimiter D, or up to vbCr for the rest of a line. The writers join values with D. Array
' sizes are written as upper bounds before the values, with -1 marking an absent array. The field
' order of each record is fixed, so readers and writers must list members in the same sequence.
Namespace DEEPEX2014
Partial Module MOD_ResultsFile
    Partial Public Class ResultsFile
        ''' <summary>
        ''' READ NODAL RESULTS OUTPUT
        ''' </summary>
        Public Sub ReadFlownetOneStage(ByRef ST As MOD_StageClass.Stage, ByRef nC As Integer, ByRef e As String, ByRef D As String, ByRef MyVER As Double, ByRef nFILE As Integer)
            Dim A As Integer
            Dim nA As Integer
            Dim nPWP As Integer
            Dim nFs As Integer
            Dim myFs As Integer
            Dim myUbound As Integer
            Dim myDUMMY As String

            ' The first line is a heading whose whole text up to vbCr is discarded.
            ReadFileLineAndResetN(e, nFILE, nC)
            myDUMMY = GetTextToCharNew(e, nC, vbCr) 'finds a new line operator and increments the counter before passing to the next term
            ReadFileLineAndResetN(e, nFILE, nC)
            ' The second line holds the inclusive upper bounds of both grid dimensions.
            nA = GetTextToCharNew(e, nC, D) ' AN APPROPRIATE DELIMITER IS PREPENDED AT THE BEGINNING OF THE LINE SO WE SKIP IT HERE ALSO
            nPWP = GetTextToCharNew(e, nC, vbCr)
            ' A negative bound means no flow net was stored for this stage, so the sub returns
            ' with FlowNetIsCalculated and Pwp untouched.
            If nA < 0 Or nPWP < 0 Then Exit Sub
            ' The flag is set as soon as valid bounds are read, before any node record has been
            ' parsed.
            ST.FlowNetIsCalculated = True
            ' Two further lines are skipped before the node records begin.
            ReadFileLineAndResetN(e, nFILE, nC)
            myDUMMY = GetTextToCharNew(e, nC, vbCr)
            ReadFileLineAndResetN(e, nFILE, nC)
            myDUMMY = GetTextToCharNew(e, nC, vbCr)
            ' Bounds are inclusive, so nA = 2 and nPWP = 3 size the grid 3 by 4 and read 12
            ' records, one line each, with nFs varying fastest.
            ReDim ST.Pwp(nA, nPWP)
            For A = 0 To nA
                For nFs = 0 To nPWP
                    ReadFileLineAndResetN(e, nFILE, nC)
                    ' The first two fields of each record are discarded, leaving the cursor on the
                    ' IsActive field.
                    myDUMMY = GetTextToCharNew(e, nC, D)
                    myDUMMY = GetTextToCharNew(e, nC, D)
                    ' Each returned field is converted implicitly to the member's type, so this
                    ' order must match the order the record was written in.
                    ST.Pwp(A, nFs).IsActive = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).IsAboveGWT = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).ClosedFlow = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).DefinedHead = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).X = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).Y = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).FS = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).FShyd = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).H = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).Ho = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).Hp = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).kx = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).ky = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).n = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).nPoisson = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).OnWallIndex = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).qZ = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).qZperm = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).qZtemp = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).u = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).SVE = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).SVT = GetTextToCharNew(e, nC, D)
                    ST.Pwp(A, nFs).n = GetTextToCharNew(e, nC, D)

                    ' This field is an upper bound for the Fr array rather than a count, and the
                    ' Fr values follow it on the same line.
                    myUbound = GetTextToCharNew(e, nC, D)
                    ' Only a positive bound resizes Fr and reads values; with 0 or below, Fr keeps
                    ' its prior state and the values are not read.
                    If myUbound > 0 Then
                        ReDim ST.Pwp(A, nFs).Fr(myUbound)
                        For myFs = 0 To myUbound
                            ST.Pwp(A, nFs).Fr(myFs) = GetTextToCharNew(e, nC, D)
                        Next
                    End If
                    ' Whatever is left of the record is skipped up to vbCr, so the next record
                    ' starts on a fresh line.
                    myDUMMY = GetTextToCharNew(e, nC, vbCr)
                Next nFs
            Next A
        End Sub
        ''' <summary>
        ''' Returns six D-separated fields with no trailing delimiter; MyVER does not affect the
        ''' output.
        ''' </summary>
        Public Function WriteSlopePoint(ByRef S As MOD_SlopeStabl.SlopePoint, ByRef MyVER As Double, ByRef D As String) As String
            Dim s1 As String
            s1 = "" & S.FSrot & D
            s1 = s1 & S.FSrotExists & D
            s1 = s1 & S.FSslide & D
            s1 = s1 & S.FSslideExists & D
            s1 = s1 & S.X & D
            s1 = s1 & S.Y
            WriteSlopePoint = s1
        End Function
        ''' <summary>
        ''' Writes a heading line, a line of the two upper bounds, one line per point with i outer
        ''' and J inner, and then an end marker.
        ''' </summary>
        Public Sub WriteSlopePoints(ByRef S(,) As MOD_SlopeStabl.SlopePoint, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
            Dim sLINE, sText As String
            Dim nX, nY As Integer
            Dim i, J As Integer
            sText = "SLOPE STABILITY POINT RESULTS"
            PrintLine(nFILE, sText) ' A PRESENTATION KEY WORD NOT PARSED IN READ
            ' With no array, the bounds line "-1" D "-1" and a notice are sent in one PrintLine,
            ' and the sub exits without the end marker.
            If S Is Nothing Then
                nX = -1
                nY = -1
                sText = "" & nX & D & nY & vbNewLine
                sText = sText & " NO SLOPE POINTS EXIST"
                PrintLine(nFILE, sText)
                Exit Sub
            Else
                ' These are upper bounds, not counts: a 3 by 2 array writes "2" D "1" followed by
                ' six point lines.
                nX = S.GetUpperBound(0)
                nY = S.GetUpperBound(1)
            End If
            sText = "" & nX & D & nY
            PrintLine(nFILE, sText)
            For i = 0 To nX
                For J = 0 To nY
                    sLINE = WriteSlopePoint(S(i, J), MyVER, D)
                    PrintLine(nFILE, sLINE)
                Next
            Next
            sText = "END SLOPE STABILITY POINT RESULTS"
            PrintLine(nFILE, sText)
        End Sub
        ''' <summary>
        ''' Returns one slice record of many D-separated fields with no trailing delimiter; nFILE
        ''' and MyVER are not used here, so the caller must print the returned string.
        ''' </summary>
        Public Function WriteSlopeSlice(ByRef S As MOD_SlopeStabl.SlopeSlice, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer) As String
            Dim s1 As String
            s1 = S.Index & D
            s1 = s1 & S.Xs1 & D
            s1 = s1 & S.Xs2 & D
            s1 = s1 & S.Zs1 & D
            s1 = s1 & S.Zs2 & D
            s1 = s1 & S.an & D
            s1 = s1 & S.anDIR & D
            s1 = s1 & S.aTdir & D
            s1 = s1 & S.R & D
            s1 = s1 & S.Narm & D
            s1 = s1 & S.DX & D
            s1 = s1 & S.L & D
            s1 = s1 & S.Lt & D
            s1 = s1 & S.ZT1 & D
            s1 = s1 & S.ZT2 & D
            s1 = s1 & S.aT & D
            s1 = s1 & S.Wn & D
            s1 = s1 & S.Zcw & D
            s1 = s1 & S.N & D
            s1 = s1 & S.UbF & D
            s1 = s1 & S.UtF & D
            s1 = s1 & S.tB & D
            s1 = s1 & S.tBtiebacks & D
            s1 = s1 & S.tBwall & D
            s1 = s1 & S.FR & D
            s1 = s1 & S.c & D
            s1 = s1 & S.FR1 & D
            s1 = s1 & S.c1 & D
            s1 = s1 & S.FR2 & D
            s1 = s1 & S.c2 & D
            s1 = s1 & S.ULF & D
            s1 = s1 & S.YWL_EL & D
            s1 = s1 & S.YWR_EL & D
            s1 = s1 & S.Yul & D
            s1 = s1 & S.URF & D
            s1 = s1 & S.Yur & D
            s1 = s1 & S.QsurY & D
            s1 = s1 & S.QsurX & D
            s1 = s1 & S.FsupY & D
            s1 = s1 & S.FsupX & D
            s1 = s1 & S.EiL & D
            s1 = s1 & S.EiR & D
            s1 = s1 & S.DELTA_FEx & D
            s1 = s1 & S.ZeiL & D
            s1 = s1 & S.ZeiR & D
            s1 = s1 & S.TL & D
            s1 = s1 & S.TR & D
            s1 = s1 & S.SFX & D
            s1 = s1 & S.SFY & D
            s1 = s1 & S.MFX & D
            s1 = s1 & S.Ax & D
            s1 = s1 & S.Az & D
            s1 = s1 & S.FEQ_X & D
            s1 = s1 & S.FEQ_Y & D
            s1 = s1 & S.sveL & D
            s1 = s1 & S.sveR & D
            s1 = s1 & S.svtL & D
            s1 = s1 & S.svtR & D
            s1 = s1 & S.ubL & D
            s1 = s1 & S.ubR & D
            s1 = s1 & S.utL & D
            s1 = s1 & S.utR & D
            s1 = s1 & S.Nsigma1 & D
            s1 = s1 & S.Nsigma2 & D
            s1 = s1 & S.tBase1 & D
            s1 = s1 & S.tBase2 & D
            s1 = s1 & S.tSideL & D
            s1 = s1 & S.tSideR & D
            s1 = s1 & S.eSideL & D
            s1 = s1 & S.eSideR & D
            s1 = s1 & S.WallIndex & D
            s1 = s1 & S.WallIntersected & D
            s1 = s1 & S.MP_F_xL & D
            s1 = s1 & S.MP_F_xR & D
            s1 = s1 & S.SUM_FY & D
            s1 = s1 & S.DR_Side & D
            s1 = s1 & S.MP_Ri & D
            s1 = s1 & S.MP_Ti & D
            s1 = s1 & S.MP_PHi & D
            s1 = s1 & S.MP_PSi & D
            s1 = s1 & S.tBnails & D
            s1 = s1 & S.Nnails & D
            s1 = s1 & S.Hi
            WriteSlopeSlice = s1
        End Function

        ''' <summary>
        ''' Writes two lines: first the upper bounds of Property1, Property2, Property3, PT and
        ''' IndexST, then a data line whose length depends on those bounds.
        ''' </summary>
        Public Sub WriteSurfaceLine(ByRef SL As ModBorings.SurfaceLine, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
            Dim s As String
            Dim i As Integer
            Dim a1 As Integer
            Dim a2 As Integer
            Dim a3 As Integer
            Dim a4 As Integer
            Dim a5 As Integer
            ' Each bound becomes -1 when its array is Nothing, so the bounds line always has five
            ' fields.
            If SL.Property1 Is Nothing Then
                a1 = -1
            Else
                a1 = SL.Property1.GetUpperBound(0)
            End If
            If SL.Property2 Is Nothing Then
                a2 = -1
            Else
                a2 = SL.Property2.GetUpperBound(0)
            End If
            If SL.Property3 Is Nothing Then
                a3 = -1
            Else
                a3 = SL.Property3.GetUpperBound(0)
            End If
            If SL.PT Is Nothing Then
                a4 = -1
            Else
                a4 = SL.PT.GetUpperBound(0)
            End If
            If SL.IndexST Is Nothing Then
                a5 = -1
            Else
                a5 = SL.IndexST.GetUpperBound(0)
            End If
            ' For example, Property arrays with bounds 2, 2 and 2, no PT and IndexST bound 1 give
            ' "2" D "2" D "2" D "-1" D "1".
            s = "" & a1 & D & a2 & D & a3 & D & a4 & D & a5
            PrintLine(nFILE, s)
            s = SL.MyName & D
            s = s & SL.UseAllStages & D
            s = s & SL.Index & D
            s = s & SL.ParametersUsed & D
            s = s & SL.GeneralType & D
            ' Elements are appended only for a bound above 0; the data line order is the scalars,
            ' then IndexST, then PT as X,Y pairs, then Property1 to Property3.
            If a5 > 0 Then
                For i = 0 To a5
                    s = s & SL.IndexST(i) & D
                Next
            End If
            If a4 > 0 Then
                For i = 0 To a4
                    s = s & SL.PT(i).X & D
                    s = s & SL.PT(i).Y & D
                Next
            End If
            If a1 > 0 Then
                For i = 0 To a1
                    s = s & SL.Property1(i) & D
                Next
            End If
            If a2 > 0 Then
                For i = 0 To a2
                    s = s & SL.Property2(i) & D
                Next
            End If
            If a3 > 0 Then
                For i = 0 To a3
                    s = s & SL.Property3(i) & D
                Next
            End If
            ' The first three property names are always written, whatever the bounds, and every
            ' field on this line including the last ends with D.
            s = s & SL.PropertyNames(0) & D
            s = s & SL.PropertyNames(1) & D
            s = s & SL.PropertyNames(2) & D
            PrintLine(nFILE, s)
        End Sub
    End Class
End Module
End Namespace
