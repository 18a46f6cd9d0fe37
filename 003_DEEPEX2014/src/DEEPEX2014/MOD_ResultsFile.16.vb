' Rebuilds one design section's soil nail results from a delimited results file, one text line at
' a time. ReadSoilNailOneDS reads a count line giving the nail, stage and point indices, then one
' line per nail. It resizes each nail's arrays from those indices and fills them in a fixed field
' order. That order must match the writer field for field, because values are taken by position
' and not by name.
Namespace DEEPEX2014

Module MOD_ResultsFile
    Partial Public Class ResultsFile
        ''' <summary>
        ''' DS receives the parsed arrays and e holds the current line text. nC is the character
        ''' cursor into e, D is the field delimiter and nFILE is the open file number. MyVER is not
        ''' read in this method.
        ''' </summary>
        Public Sub ReadSoilNailOneDS(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
            Dim nSoilNails, nStages As Integer
            Dim nPoints As Integer
            Dim i, J, k As Integer

            ' Consumes a line that is not parsed, which is assumed to be a section header.
            ReadFileLineAndResetN(e, nFILE, nC)

            ReadFileLineAndResetN(e, nFILE, nC)
            ' Resets the cursor so the three counts are taken from the first character of the
            ' newly read line.
            nC = 0
            ' The counts are upper array indices, not lengths. For example, nSoilNails = 1 means
            ' nails 0 and 1 are read, so DS.SoilNails must already have room for index nSoilNails.
            nSoilNails = ModMain.GetTextToCharNew(e, nC, D)
            nStages = ModMain.GetTextToCharNew(e, nC, D)
            nPoints = ModMain.GetTextToCharNew(e, nC, vbCr) 'mod 10/20/2021 code was originally looking for D char which in this case was tab.

            ' A negative nail index means the section has no nails. The one placeholder line is
            ' still consumed so the file stays aligned for the next reader.
            If nSoilNails < 0 Then
                ReadFileLineAndResetN(e, nFILE, nC)
            Else
                For i = 0 To nSoilNails
                    ' A negative point index means no per-point line data, but one line per nail
                    ' is still read. The per-stage fields below are then parsed from that line.
                    If nPoints < 0 Then
                        ReadFileLineAndResetN(e, nFILE, nC)
                    Else
                        ' When points exist, this single line carries both the point-by-stage
                        ' block and the per-stage block that follows. No new line is read between
                        ' the two blocks.
                        ReadFileLineAndResetN(e, nFILE, nC)

                        ' ReDim without Preserve discards any previous contents, so every value
                        ' comes from this line. The arrays are sized (nPoints, nStages), so both
                        ' indices run from 0 to their count inclusive.
                        ReDim DS.SoilNails(i).Fi(nPoints, nStages)
                        ReDim DS.SoilNails(i).T(nPoints, nStages)
                        ReDim DS.SoilNails(i).M(nPoints, nStages)
                        ReDim DS.SoilNails(i).qU(nPoints, nStages)
                        ReDim DS.SoilNails(i).kS(nPoints, nStages)
                        ReDim DS.SoilNails(i).Lo(nPoints, nStages)
                        ReDim DS.SoilNails(i).pu(nPoints, nStages)
                        ReDim DS.SoilNails(i).SFu(nPoints, nStages)

                        ' These four arrays are only allocated here and never filled from the
                        ' file. They stay at their default values until other code sets them.
                        ReDim DS.SoilNails(i).SFdistribute(nPoints, nStages)
                        ReDim DS.SoilNails(i).SFdistributeMOB(nPoints, nStages)
                        ReDim DS.SoilNails(i).FXmobilized(nPoints, nStages)
                        ReDim DS.SoilNails(i).MOB_Factor(nPoints, nStages)

                        ReDim DS.SoilNails(i).Xi(nPoints)
                        ReDim DS.SoilNails(i).Zi(nPoints)

                        ' The loop runs point-major with stage inside, giving 8 values per stage
                        ' and then Xi and Zi once per point. For example, nPoints = 3 and nStages
                        ' = 2 give 4 × (3 × 8 + 2) = 104 fields.
                        For J = 0 To nPoints
                            For k = 0 To nStages
                                DS.SoilNails(i).Fi(J, k) = ModMain.GetTextToCharNew(e, nC, D)
                                DS.SoilNails(i).T(J, k) = ModMain.GetTextToCharNew(e, nC, D)
                                DS.SoilNails(i).M(J, k) = ModMain.GetTextToCharNew(e, nC, D)
                                DS.SoilNails(i).qU(J, k) = ModMain.GetTextToCharNew(e, nC, D)
                                DS.SoilNails(i).kS(J, k) = ModMain.GetTextToCharNew(e, nC, D)
                                DS.SoilNails(i).Lo(J, k) = ModMain.GetTextToCharNew(e, nC, D)

                                DS.SoilNails(i).pu(J, k) = ModMain.GetTextToCharNew(e, nC, D)
                                DS.SoilNails(i).SFu(J, k) = ModMain.GetTextToCharNew(e, nC, D)


                            Next
                            ' J is still the current point here, since this follows the inner
                            ' stage loop. The point coordinates therefore come after all of that
                            ' point's stage values.
                            DS.SoilNails(i).Xi(J) = ModMain.GetTextToCharNew(e, nC, D)
                            DS.SoilNails(i).Zi(J) = ModMain.GetTextToCharNew(e, nC, D)

                        Next
                    End If

                    ' Per-stage arrays are sized even when nPoints < 0, so every nail always has
                    ' them.
                    ReDim DS.SoilNails(i).Fx(nStages)
                    ReDim DS.SoilNails(i).FxMAX(nStages)
                    ReDim DS.SoilNails(i).IxxCalc(nStages)
                    ReDim DS.SoilNails(i).SxxCalc(nStages)
                    ReDim DS.SoilNails(i).Tshear(nStages)
                    ReDim DS.SoilNails(i).TshearMax(nStages)
                    ReDim DS.SoilNails(i).XintShear(nStages)
                    ReDim DS.SoilNails(i).ZintShear(nStages)
                    ReDim DS.SoilNails(i).IintShear(nStages)
                    ReDim DS.SoilNails(i).XintShearMAX(nStages)
                    ReDim DS.SoilNails(i).ZintShearMAX(nStages)
                    ReDim DS.SoilNails(i).IintShearMAX(nStages)
                    ReDim DS.SoilNails(i).DRside(nStages)
                    ReDim DS.SoilNails(i).StressCheck(nStages)
                    ReDim DS.SoilNails(i).StressCheckGEO(nStages)
                    ReDim DS.SoilNails(i).StressCheckSTR(nStages) '23.2.0
                    ReDim DS.SoilNails(i).StressCheckSTRV(nStages) '23.2.0
                    ReDim DS.SoilNails(i).Pall(nStages)
                    ReDim DS.SoilNails(i).Pult(nStages)
                    ReDim DS.SoilNails(i).PallSTR(nStages)
                    ReDim DS.SoilNails(i).PallGEO(nStages)
                    ReDim DS.SoilNails(i).PultSTR(nStages)
                    ReDim DS.SoilNails(i).PultGEO(nStages)
                    ReDim DS.SoilNails(i).FS_GEO(nStages)
                    ReDim DS.SoilNails(i).FS_STR(nStages)
                    ReDim DS.SoilNails(i).PultSTRV(nStages)
                    ReDim DS.SoilNails(i).MultSRT(nStages)
                    ' Tc has a fixed first dimension 0 to 4, giving five values per stage.
                    ReDim DS.SoilNails(i).Tc(4, nStages)

                    ' Each stage supplies 27 single values followed by the five Tc entries, 32
                    ' fields in all. With nStages = 2 that is 96 fields, read in exactly the order
                    ' written here.
                    For k = 0 To nStages
                        DS.SoilNails(i).Fx(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).FxMAX(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).IxxCalc(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).SxxCalc(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).Tshear(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).TshearMax(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).XintShear(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).ZintShear(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).IintShear(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).XintShearMAX(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).ZintShearMAX(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).IintShearMAX(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).DRside(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).StressCheck(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).StressCheckGEO(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).StressCheckSTR(k) = ModMain.GetTextToCharNew(e, nC, D) '23.2.0
                        DS.SoilNails(i).StressCheckSTRV(k) = ModMain.GetTextToCharNew(e, nC, D) '23.2.0
                        DS.SoilNails(i).Pall(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).Pult(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).PallSTR(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).PallGEO(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).PultSTR(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).PultGEO(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).FS_GEO(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).FS_STR(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).PultSTRV(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).MultSRT(k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).Tc(0, k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).Tc(1, k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).Tc(2, k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).Tc(3, k) = ModMain.GetTextToCharNew(e, nC, D)
                        DS.SoilNails(i).Tc(4, k) = ModMain.GetTextToCharNew(e, nC, D)
                    Next

                    ' After the stage loop come 14 per-nail scalars: the maximum checks, the R
                    ' extremes, the global values and the three stage indices. Continuing the
                    ' example above, the per-stage part plus these scalars totals 110 fields, so
                    ' the whole nail line holds 214 fields.
                    DS.SoilNails(i).StressCheckMax = ModMain.GetTextToCharNew(e, nC, D)
                    DS.SoilNails(i).StressCheckMaxSTR = ModMain.GetTextToCharNew(e, nC, D) '23.2.0
                    DS.SoilNails(i).StressCheckMaxSTRV = ModMain.GetTextToCharNew(e, nC, D)
                    DS.SoilNails(i).StressCheckMaxGEO = ModMain.GetTextToCharNew(e, nC, D)
                    DS.SoilNails(i).Rmax = ModMain.GetTextToCharNew(e, nC, D)
                    DS.SoilNails(i).Rmin = ModMain.GetTextToCharNew(e, nC, D)

                    DS.SoilNails(i).RmaxGlobal = ModMain.GetTextToCharNew(e, nC, D)
                    DS.SoilNails(i).RminGlobal = ModMain.GetTextToCharNew(e, nC, D)
                    DS.SoilNails(i).StressCheckMaxGlobal = ModMain.GetTextToCharNew(e, nC, D)
                    DS.SoilNails(i).StressCheckMaxSTRGlobal = ModMain.GetTextToCharNew(e, nC, D) '23.2.0
                    DS.SoilNails(i).StressCheckMaxGEOGlobal = ModMain.GetTextToCharNew(e, nC, D)

                    ' These three values are stored as read. Their names suggest stage indices,
                    ' but nothing here checks them against nStages.
                    DS.SoilNails(i).iSTmaxCHK = ModMain.GetTextToCharNew(e, nC, D)
                    DS.SoilNails(i).iSTmaxSTR = ModMain.GetTextToCharNew(e, nC, D)
                    DS.SoilNails(i).iSTmaxGEO = ModMain.GetTextToCharNew(e, nC, D)
                Next
            End If

            ' Consumes the line that closes the soil nail block, so the next section reader starts
            ' on its own line.
            ReadFileLineAndResetN(e, nFILE, nC)


        End Sub
    End Class

End Module
End Namespace
