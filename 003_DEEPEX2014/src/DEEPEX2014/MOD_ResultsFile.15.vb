' Writes the soil nail results of one design section as delimited text to an already open file
' number. The output is a header line, then a line of counts, then one long line per nail, then an
' end marker. Fields are separated by D, and every field is followed by D, so each data line ends
' with a trailing delimiter. Array sizes are taken from the first nail only, so every nail is
' expected to have the same load-case and node counts.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.MOD_DesignSectionClass
Namespace DEEPEX2014
Partial Module MOD_ResultsFile
    Partial Public Class ResultsFile

        ''' <summary>
        ''' Each ByRef argument is only read. Nothing is assigned back to the caller.
        ''' </summary>
        Public Sub WriteSoiNailsOneDS(ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer, ByRef DS As DesignSection)
            Dim STX As String, I As Integer, LI As Integer, LJ As Integer, J As Integer
            STX = "SOIL NAIL RESULTS"
            PrintLine(nFILE, STX)
            Dim NS As Integer, NF As Integer, NX As Integer, NNodes As Integer
            ' All three counts are upper bounds, and -1 means none. With no nails, NF stays at its
            ' default of 0, so the counts line reads "-1", D, "0", D, "-1".
            If DS.SoilNails.Count = 0 Then
                NS = -1 : NNodes = -1
            Else
                NS = DS.SoilNails.Count - 1
                ' NF is the last index of Fx. It bounds the second index of the node arrays and
                ' the index of every per-load-case array below.
                NF = DS.SoilNails(0).Fx.GetUpperBound(0)
                ' When the first nail has no Fi array, the node section is skipped for every nail,
                ' not just the first.
                If DS.SoilNails(0).Fi IsNot Nothing Then NNodes = DS.SoilNails(0).Fi.GetUpperBound(0) Else NNodes = -1
            End If
            ' A reader can use this counts line to size its arrays before parsing the per-nail
            ' lines.
            STX = NS & D & NF & D & NNodes
            PrintLine(nFILE, STX)
            If NS < 0 Then
                STX = "NO SOIL NAIL RESULTS FOR THIS SOIL NAIL"
                PrintLine(nFILE, STX)
            Else
                For I = 0 To NS
                    ' STX is cleared here so that each nail starts a fresh line and nothing
                    ' carries over from the previous nail.
                    STX = ""
                    If NNodes < 0 Then
                        STX = "NO NODES EXIST"
                        PrintLine(nFILE, STX)
                        ' STX is cleared again so the notice is not repeated at the start of this
                        ' nail's data line.
                        STX = ""
                    Else
                        ' For each node, 8 values are written per load case, followed by the
                        ' node's Xi and Zi. For example, with NNodes = 2 and NF = 1 this gives 3 ×
                        ' (2 × 8 + 2) = 54 fields.
                        For J = 0 To NNodes
                            For LJ = 0 To NF
                                STX = STX & DS.SoilNails(I).Fi(J, LJ) & D
                                STX = STX & DS.SoilNails(I).T(J, LJ) & D
                                STX = STX & DS.SoilNails(I).M(J, LJ) & D
                                STX = STX & DS.SoilNails(I).qU(J, LJ) & D
                                STX = STX & DS.SoilNails(I).kS(J, LJ) & D
                                STX = STX & DS.SoilNails(I).Lo(J, LJ) & D
                                STX = STX & DS.SoilNails(I).pu(J, LJ) & D
                                STX = STX & DS.SoilNails(I).SFu(J, LJ) & D
                            Next
                            STX = STX & DS.SoilNails(I).Xi(J) & D
                            STX = STX & DS.SoilNails(I).Zi(J) & D
                        Next
                    End If
                    ' Each load case adds 32 fields: 27 scalar results and 5 Tc components. With
                    ' NF = 1 that is 64 fields.
                    For LI = 0 To NF
                        STX = STX & DS.SoilNails(I).Fx(LI) & D
                        STX = STX & DS.SoilNails(I).FxMAX(LI) & D
                        STX = STX & DS.SoilNails(I).IxxCalc(LI) & D
                        STX = STX & DS.SoilNails(I).SxxCalc(LI) & D
                        STX = STX & DS.SoilNails(I).Tshear(LI) & D
                        STX = STX & DS.SoilNails(I).TshearMax(LI) & D
                        STX = STX & DS.SoilNails(I).XintShear(LI) & D
                        STX = STX & DS.SoilNails(I).ZintShear(LI) & D
                        STX = STX & DS.SoilNails(I).IintShear(LI) & D
                        STX = STX & DS.SoilNails(I).XintShearMAX(LI) & D
                        STX = STX & DS.SoilNails(I).ZintShearMAX(LI) & D
                        STX = STX & DS.SoilNails(I).IintShearMAX(LI) & D
                        STX = STX & DS.SoilNails(I).DRside(LI) & D
                        STX = STX & DS.SoilNails(I).StressCheck(LI) & D
                        STX = STX & DS.SoilNails(I).StressCheckGEO(LI) & D
                        STX = STX & DS.SoilNails(I).StressCheckSTR(LI) & D
                        STX = STX & DS.SoilNails(I).StressCheckSTRV(LI) & D
                        STX = STX & DS.SoilNails(I).Pall(LI) & D
                        STX = STX & DS.SoilNails(I).Pult(LI) & D
                        STX = STX & DS.SoilNails(I).PallSTR(LI) & D
                        STX = STX & DS.SoilNails(I).PallGEO(LI) & D
                        STX = STX & DS.SoilNails(I).PultSTR(LI) & D
                        STX = STX & DS.SoilNails(I).PultGEO(LI) & D
                        STX = STX & DS.SoilNails(I).FS_GEO(LI) & D
                        STX = STX & DS.SoilNails(I).FS_STR(LI) & D
                        STX = STX & DS.SoilNails(I).PultSTRV(LI) & D
                        STX = STX & DS.SoilNails(I).MultSRT(LI) & D
                        STX = STX & DS.SoilNails(I).Tc(0, LI) & D
                        STX = STX & DS.SoilNails(I).Tc(1, LI) & D
                        STX = STX & DS.SoilNails(I).Tc(2, LI) & D
                        STX = STX & DS.SoilNails(I).Tc(3, LI) & D
                        STX = STX & DS.SoilNails(I).Tc(4, LI) & D
                    Next
                    ' The 14 whole-nail summary values close the line. Continuing the example, the
                    ' line holds 54 + 64 + 14 = 132 fields.
                    STX = STX & DS.SoilNails(I).StressCheckMax & D
                    STX = STX & DS.SoilNails(I).StressCheckMaxSTR & D
                    STX = STX & DS.SoilNails(I).StressCheckMaxSTRV & D
                    STX = STX & DS.SoilNails(I).StressCheckMaxGEO & D
                    STX = STX & DS.SoilNails(I).Rmax & D
                    STX = STX & DS.SoilNails(I).Rmin & D
                    STX = STX & DS.SoilNails(I).RmaxGlobal & D
                    STX = STX & DS.SoilNails(I).RminGlobal & D
                    STX = STX & DS.SoilNails(I).StressCheckMaxGlobal & D
                    STX = STX & DS.SoilNails(I).StressCheckMaxSTRGlobal & D
                    STX = STX & DS.SoilNails(I).StressCheckMaxGEOGlobal & D
                    STX = STX & DS.SoilNails(I).iSTmaxCHK & D
                    STX = STX & DS.SoilNails(I).iSTmaxSTR & D
                    STX = STX & DS.SoilNails(I).iSTmaxGEO & D
                    PrintLine(nFILE, STX)
                Next
            End If
            ' This closing marker lets a reader find the end of the section even when a "NO ..."
            ' notice was written instead of data.
            STX = "END SOIL NAIL RESULTS"
            PrintLine(nFILE, STX)
        End Sub

    End Class
End Module
End Namespace
