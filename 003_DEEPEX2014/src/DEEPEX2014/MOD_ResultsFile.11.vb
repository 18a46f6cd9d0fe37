' Loads one slope slice from an open results file into a SlopeSlice variable. A single text line
' is read, and its separated values are assigned to the slice's fields one after another in a
' fixed order. The line text and a character position are passed by reference between the helper
' calls, so the order of the assignments follows the order of the columns on the line.
Namespace DEEPEX2014
Partial Module MOD_ResultsFile
    Partial Public Class ResultsFile

        ''' <summary>
        ''' S, e and nC are passed by reference, so the parsed values, the last line read and the
        ''' final position are left in the caller's variables. D is the separator handed to each
        ''' field read, and nFILE is the file number to read from.
        ''' </summary>
        Sub ReadSlopeSlice(ByRef S As SlopeSlice, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
            ' This is the only read from the file in this method. Every later step takes its value
            ' from the line text e, starting at the position nC, so one call handles one record
            ' line.
            Call ReadFileLineAndResetN(e, nFILE, nC)
            ' Each GetTextToCharNew call gets the same e and nC. Adding, removing or reordering a
            ' line below moves every later value into the wrong field unless the columns on the
            ' line change in the same way.
            S.Index = GetTextToCharNew(e, nC, D)
            S.Xs1 = GetTextToCharNew(e, nC, D)
            S.Xs2 = GetTextToCharNew(e, nC, D)
            S.Zs1 = GetTextToCharNew(e, nC, D)
            S.Zs2 = GetTextToCharNew(e, nC, D)
            S.an = GetTextToCharNew(e, nC, D)
            S.anDIR = GetTextToCharNew(e, nC, D)
            S.aTdir = GetTextToCharNew(e, nC, D)
            S.R = GetTextToCharNew(e, nC, D)
            S.Narm = GetTextToCharNew(e, nC, D)
            S.DX = GetTextToCharNew(e, nC, D)
            S.L = GetTextToCharNew(e, nC, D)
            S.Lt = GetTextToCharNew(e, nC, D)
            S.ZT1 = GetTextToCharNew(e, nC, D)
            S.ZT2 = GetTextToCharNew(e, nC, D)
            S.aT = GetTextToCharNew(e, nC, D)
            S.Wn = GetTextToCharNew(e, nC, D)
            S.Zcw = GetTextToCharNew(e, nC, D)
            S.N = GetTextToCharNew(e, nC, D)
            S.UbF = GetTextToCharNew(e, nC, D)
            S.UtF = GetTextToCharNew(e, nC, D)
            S.tB = GetTextToCharNew(e, nC, D)
            S.tBtiebacks = GetTextToCharNew(e, nC, D)
            S.tBwall = GetTextToCharNew(e, nC, D)
            S.FR = GetTextToCharNew(e, nC, D)
            S.c = GetTextToCharNew(e, nC, D)
            S.FR1 = GetTextToCharNew(e, nC, D)
            S.c1 = GetTextToCharNew(e, nC, D)
            S.FR2 = GetTextToCharNew(e, nC, D)
            S.c2 = GetTextToCharNew(e, nC, D)
            S.ULF = GetTextToCharNew(e, nC, D)
            S.YWL_EL = GetTextToCharNew(e, nC, D)
            S.YWR_EL = GetTextToCharNew(e, nC, D)
            S.Yul = GetTextToCharNew(e, nC, D)
            S.URF = GetTextToCharNew(e, nC, D)
            S.Yur = GetTextToCharNew(e, nC, D)

            ' The loads, equilibrium and side values continue on the same line. No new line is
            ' read before them.
            S.QsurY = GetTextToCharNew(e, nC, D)
            S.QsurX = GetTextToCharNew(e, nC, D)
            S.FsupY = GetTextToCharNew(e, nC, D)
            S.FsupX = GetTextToCharNew(e, nC, D)
            S.EiL = GetTextToCharNew(e, nC, D)
            S.EiR = GetTextToCharNew(e, nC, D)
            S.DELTA_FEx = GetTextToCharNew(e, nC, D)
            S.ZeiL = GetTextToCharNew(e, nC, D)
            S.ZeiR = GetTextToCharNew(e, nC, D)
            S.TL = GetTextToCharNew(e, nC, D)
            S.TR = GetTextToCharNew(e, nC, D)
            S.SFX = GetTextToCharNew(e, nC, D)
            S.SFY = GetTextToCharNew(e, nC, D)
            S.MFX = GetTextToCharNew(e, nC, D)
            S.Ax = GetTextToCharNew(e, nC, D)
            S.Az = GetTextToCharNew(e, nC, D)
            S.FEQ_X = GetTextToCharNew(e, nC, D)
            S.FEQ_Y = GetTextToCharNew(e, nC, D)
            S.sveL = GetTextToCharNew(e, nC, D)
            S.sveR = GetTextToCharNew(e, nC, D)
            S.svtL = GetTextToCharNew(e, nC, D)
            S.svtR = GetTextToCharNew(e, nC, D)
            S.ubL = GetTextToCharNew(e, nC, D)
            S.ubR = GetTextToCharNew(e, nC, D)
            S.utL = GetTextToCharNew(e, nC, D)
            S.utR = GetTextToCharNew(e, nC, D)
            S.Nsigma1 = GetTextToCharNew(e, nC, D)
            S.Nsigma2 = GetTextToCharNew(e, nC, D)
            S.tBase1 = GetTextToCharNew(e, nC, D)
            S.tBase2 = GetTextToCharNew(e, nC, D)
            S.tSideL = GetTextToCharNew(e, nC, D)
            S.tSideR = GetTextToCharNew(e, nC, D)
            S.eSideL = GetTextToCharNew(e, nC, D)
            S.eSideR = GetTextToCharNew(e, nC, D)
            S.WallIndex = GetTextToCharNew(e, nC, D)
            S.WallIntersected = GetTextToCharNew(e, nC, D)
            S.MP_F_xL = GetTextToCharNew(e, nC, D)
            S.MP_F_xR = GetTextToCharNew(e, nC, D)
            S.SUM_FY = GetTextToCharNew(e, nC, D)
            S.DR_Side = GetTextToCharNew(e, nC, D)
            S.MP_Ri = GetTextToCharNew(e, nC, D)
            S.MP_Ti = GetTextToCharNew(e, nC, D)
            S.MP_PHi = GetTextToCharNew(e, nC, D)
            S.MP_PSi = GetTextToCharNew(e, nC, D)
            S.tBnails = GetTextToCharNew(e, nC, D)
            S.Nnails = GetTextToCharNew(e, nC, D)
            ' The last field is read up to Chr(13) rather than up to D, so it ends at the carriage
            ' return instead of at a separator.
            S.Hi = GetTextToCharNew(e, nC, Chr(13))
        End Sub


    End Class
End Module
End Namespace
