' Rebuilds a list of soil codes from a text block, reading from position n in e and leaving n just
' past the last character consumed, so the caller can go on parsing from there. Each code is a
' name and a case-count line followed by one record per case. Fields within a line are split by
' DIVS and lines end with vbNewLine. MyVer, the file's format version, decides which fields each
' record holds; fields absent from older versions get fixed defaults or copies of other factors.
' Every read depends on n having been advanced exactly past the previous field, so the order of
' reads must match the writer's.
Imports DEEPEX2014.ModMain
Namespace DEEPEX2014
Partial Module MOD_SoilCodes
    Public Sub StringToSoilCodes(ByRef e As String, ByRef n As Integer, ByRef U As List(Of General_SoilCode), ByRef DIVS As String, ByRef MyVer As Double)

        Dim i, b, Resid, y As Integer
        Dim A As Integer
        Dim C As String
        ' The first line holds the count. If no newline follows n, IndexOf returns -1 and
        ' Substring raises an exception, so a truncated block aborts parsing.
        A = e.IndexOf(vbNewLine, n)
        C = e.Substring(n, A - n)
        b = CInt(C)
        ' vbNewLine is CR plus LF, so the cursor moves two characters past the value.
        n = n + C.Length + 2
        ' Existing entries are discarded, so U holds only what this block describes.
        U.Clear()
        ' The stored number is the last index, not the count: "2" yields three soil codes. A
        ' negative value yields none, but n has still moved past the count line.
        For i = 0 To b
            U.Add(New General_SoilCode)
            A = e.IndexOf(DIVS, n)
            C = e.Substring(n, A - n)
            U(i).Name = C
            ' Moving by one matches a one-character DIVS; a longer separator would leave the
            ' cursor inside it.
            n = n + C.Length + 1
            A = e.IndexOf(vbNewLine, n)
            C = e.Substring(n, A - n)
            ' Like b, y is the last case index, so y = 0 means one case.
            y = CInt(C)
            n = n + C.Length + 2

            ' Each code gets its own new case list, so cases never carry over between codes.
            U(i).S = New List(Of SoilCodeCase)
            For Resid = 0 To y
                U(i).S.Add(New SoilCodeCase)
                A = e.IndexOf(DIVS, n)
                C = e.Substring(n, A - n)
                U(i).S(Resid).Name = C
                n = n + C.Length + 1

                A = e.IndexOf(DIVS, n)
                C = e.Substring(n, A - n)
                ' CDbl parses with the current culture's number format, so the decimal separator
                ' in the text must match it.
                U(i).S(Resid).F_ANCH_P = CDbl(C)
                n = n + C.Length + 1

                A = e.IndexOf(DIVS, n)
                C = e.Substring(n, A - n)
                U(i).S(Resid).F_ANCH_T = CDbl(C)
                n = n + C.Length + 1

                A = e.IndexOf(DIVS, n)
                C = e.Substring(n, A - n)
                U(i).S(Resid).F_C = CDbl(C)
                n = n + C.Length + 1

                A = e.IndexOf(DIVS, n)
                C = e.Substring(n, A - n)
                U(i).S(Resid).F_EQ = CDbl(C)
                n = n + C.Length + 1

                A = e.IndexOf(DIVS, n)
                C = e.Substring(n, A - n)
                U(i).S(Resid).F_Fr = CDbl(C)
                n = n + C.Length + 1

                A = e.IndexOf(DIVS, n)
                C = e.Substring(n, A - n)
                U(i).S(Resid).F_LP = CDbl(C)
                n = n + C.Length + 1

                A = e.IndexOf(DIVS, n)
                C = e.Substring(n, A - n)
                U(i).S(Resid).F_LV = CDbl(C)
                n = n + C.Length + 1

                A = e.IndexOf(DIVS, n)
                C = e.Substring(n, A - n)
                U(i).S(Resid).F_Su = CDbl(C)
                n = n + C.Length + 1

                ' Two version windows carry the two gamma factors: from 8.0785 up to but not
                ' including 8.08, and from 8.085 on. A file at 8.082 falls into neither, reads
                ' nothing here and gets 1 for both.
                If MyVer >= 8.0785 And MyVer < 8.08 Then
                    A = e.IndexOf(DIVS, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_gDSTAB = CDbl(C)
                    n = n + C.Length + 1

                    A = e.IndexOf(DIVS, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_gSTAB = CDbl(C)
                    n = n + C.Length + 1
                ElseIf MyVer >= 8.085 Then
                    A = e.IndexOf(DIVS, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_gDSTAB = CDbl(C)
                    n = n + C.Length + 1

                    A = e.IndexOf(DIVS, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_gSTAB = CDbl(C)
                    n = n + C.Length + 1
                Else
                    U(i).S(Resid).F_gDSTAB = 1
                    U(i).S(Resid).F_gSTAB = 1
                End If

                ' F_RES has a different window than the gamma factors. At 8.09 the gamma factors
                ' are read (8.09 is at least 8.085) but F_RES is not, so it defaults to 1.
                If MyVer >= 8.0785 And MyVer < 8.08 Then
                    A = e.IndexOf(DIVS, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_RES = CDbl(C)
                    n = n + C.Length + 1
                ElseIf MyVer >= 8.095 Then
                    A = e.IndexOf(DIVS, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_RES = CDbl(C)
                    n = n + C.Length + 1
                Else
                    U(i).S(Resid).F_RES = 1
                End If

                ' F_Wall always closes the first record line, whatever the version.
                A = e.IndexOf(vbNewLine, n)
                C = e.Substring(n, A - n)
                U(i).S(Resid).F_Wall = CDbl(C)
                n = n + C.Length + 2

                ' From 8.103 on, a second line holds five factors in this fixed order, the last
                ' one ending the line.
                If MyVer >= 8.103 Then
                    A = e.IndexOf(DIVS, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_DriveEarth = CDbl(C)
                    n = n + C.Length + 1

                    A = e.IndexOf(DIVS, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_HYDgDST = CDbl(C)
                    n = n + C.Length + 1

                    A = e.IndexOf(DIVS, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_HYDgSTAB = CDbl(C)
                    n = n + C.Length + 1

                    A = e.IndexOf(DIVS, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_WaterDR = CDbl(C)
                    n = n + C.Length + 1

                    A = e.IndexOf(vbNewLine, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_WaterRES = CDbl(C)
                    n = n + C.Length + 2
                Else
                    U(i).S(Resid).F_DriveEarth = 1
                    U(i).S(Resid).F_HYDgDST = 1
                    U(i).S(Resid).F_HYDgSTAB = 1
                    U(i).S(Resid).F_WaterDR = 1
                    U(i).S(Resid).F_WaterRES = 1
                End If
                ' This test is strict, so 8.108 itself still takes the defaults. F_LVfavor
                ' defaults to 0, unlike the neighbouring factors, which default to 1.
                If MyVer > 8.108 Then

                    A = e.IndexOf(DIVS, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_LPfavor = CDbl(C)
                    n = n + C.Length + 1

                    A = e.IndexOf(vbNewLine, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_LVfavor = CDbl(C)
                    n = n + C.Length + 2
                Else
                    U(i).S(Resid).F_LPfavor = 1
                    U(i).S(Resid).F_LVfavor = 0
                End If

                ' From here on, several flags and factors each sit on a line of their own. CBool
                ' accepts "True"/"False" or a number, where zero means False.
                If MyVer >= 8.116 Then
                    A = e.IndexOf(vbNewLine, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).UseWallFS = CBool(C)
                    n = n + C.Length + 2
                Else
                    U(i).S(Resid).UseWallFS = False
                End If

                If MyVer >= 8.12 Then
                    A = e.IndexOf(vbNewLine, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).AllowFSgeoUSER = CBool(C)
                    n = n + C.Length + 2
                Else
                    U(i).S(Resid).AllowFSgeoUSER = True
                End If
                If MyVer >= 8.125 Then
                    A = e.IndexOf(vbNewLine, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).IsService = CBool(C)
                    n = n + C.Length + 2
                Else
                    U(i).S(Resid).IsService = False
                End If
                If MyVer >= 8.134 Then
                    A = e.IndexOf(vbNewLine, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_Qskin = CDbl(C)
                    n = n + C.Length + 2
                Else
                    ' Older files have no separate skin factor, so it copies F_Su, which was read
                    ' earlier in the same record.
                    U(i).S(Resid).F_Qskin = U(i).S(Resid).F_Su
                End If
                If MyVer >= 8.15 Then
                    A = e.IndexOf(DIVS, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_Bearing = CDbl(C)
                    n = n + C.Length + 1

                    A = e.IndexOf(DIVS, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_Sliding = CDbl(C)
                    n = n + C.Length + 1

                    A = e.IndexOf(vbNewLine, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_Slope = CDbl(C)
                    n = n + C.Length + 2
                Else
                    U(i).S(Resid).F_Bearing = 1
                    U(i).S(Resid).F_Sliding = 1
                    U(i).S(Resid).F_Slope = 1
                End If
                ' F_BearingMSE is never read from the text; it always mirrors F_Bearing, whether
                ' F_Bearing was read or defaulted.
                U(i).S(Resid).F_BearingMSE = U(i).S(Resid).F_Bearing
                If MyVer >= 8.18 Then
                    A = e.IndexOf(vbNewLine, n)
                    C = e.Substring(n, A - n)
                    U(i).S(Resid).F_QskinNails = CDbl(C)
                    n = n + C.Length + 2
                Else
                    ' Defaults chain: before 8.134, F_Qskin equals F_Su, so F_QskinNails ends up
                    ' equal to F_Su too.
                    U(i).S(Resid).F_QskinNails = U(i).S(Resid).F_Qskin
                End If
                ' Up to and including 8.181, the nail factors copy their plain counterparts. After
                ' that, one line holds F_PL, F_EksB and the three nail factors in this order.
                If MyVer <= 8.181 Then
                    U(i).S(Resid).F_FrNailM = U(i).S(Resid).F_Fr
                    U(i).S(Resid).F_CnailM = U(i).S(Resid).F_C
                    U(i).S(Resid).F_SuNailM = U(i).S(Resid).F_Su
                    U(i).S(Resid).F_PL = 1
                    U(i).S(Resid).F_EksB = 1
                Else
                    U(i).S(Resid).F_PL = GetTextToCharNew(e, n, DIVS)
                    U(i).S(Resid).F_EksB = GetTextToCharNew(e, n, DIVS)
                    U(i).S(Resid).F_FrNailM = GetTextToCharNew(e, n, DIVS)
                    U(i).S(Resid).F_CnailM = GetTextToCharNew(e, n, DIVS)
                    U(i).S(Resid).F_SuNailM = GetTextToCharNew(e, n, vbNewLine)
                End If
                ' At exactly 8.189 this branch reads the nail strength pair, while the test below
                ' still treats the file as old and applies the drive defaults.
                If MyVer >= 8.189 Then
                    U(i).S(Resid).UseFS_STR_Nails = GetTextToCharNew(e, n, DIVS)
                    U(i).S(Resid).FS_STR_NAILS = GetTextToCharNew(e, n, vbNewLine)
                Else
                    U(i).S(Resid).UseFS_STR_Nails = False
                    U(i).S(Resid).FS_STR_NAILS = 1
                End If

                If MyVer <= 8.189 Then
                    ' Description is only given a value on this older path; newer files leave it
                    ' as the new SoilCodeCase has it.
                    U(i).S(Resid).Description = " "
                    U(i).S(Resid).UseCustomFS_DriveActive = False
                    U(i).S(Resid).UseCustomFS_DriveAtRest = False
                    U(i).S(Resid).FS_DriveActive = 1
                    U(i).S(Resid).FS_DriveAtRest = 1

                Else
                    ' Files newer than 8.189 carry a line of two flags followed by two drive
                    ' factors.
                    U(i).S(Resid).UseCustomFS_DriveActive = GetTextToCharNew(e, n, DIVS)
                    U(i).S(Resid).UseCustomFS_DriveAtRest = GetTextToCharNew(e, n, DIVS)
                    U(i).S(Resid).FS_DriveActive = GetTextToCharNew(e, n, DIVS)
                    U(i).S(Resid).FS_DriveAtRest = GetTextToCharNew(e, n, vbNewLine)

                End If

                ' From 9.042 on, one line carries the end-ratio flag, the facing factors and the
                ' six reinforcement factors, ending with the geosynthetic seismic factor.
                If MyVer < 9.042 Then
                    U(i).S(Resid).DivideRatEnd = False
                    U(i).S(Resid).UseFS_STR_SoinNailFacing = False
                    U(i).S(Resid).FS_STR_SoilNailFacing = 1
                    U(i).S(Resid).FS_STR_SoilNailFacingPermanent = 1

                    U(i).S(Resid).UseSoilReinf_FS = False
                    U(i).S(Resid).FS_SteelStrip_Static = 1
                    U(i).S(Resid).FS_SteelStrip_Eq = 1
                    U(i).S(Resid).FS_SteelGrid_Static = 1
                    U(i).S(Resid).FS_SteelGrid_Eq = 1
                    U(i).S(Resid).FS_Geosynthetics_Static = 1
                    U(i).S(Resid).FS_Geosynthetics_Eq = 1
                Else
                    U(i).S(Resid).DivideRatEnd = GetTextToCharNew(e, n, DIVS)

                    U(i).S(Resid).UseFS_STR_SoinNailFacing = GetTextToCharNew(e, n, DIVS)
                    U(i).S(Resid).FS_STR_SoilNailFacing = GetTextToCharNew(e, n, DIVS)
                    U(i).S(Resid).FS_STR_SoilNailFacingPermanent = GetTextToCharNew(e, n, DIVS)

                    U(i).S(Resid).UseSoilReinf_FS = GetTextToCharNew(e, n, DIVS)
                    U(i).S(Resid).FS_SteelStrip_Static = GetTextToCharNew(e, n, DIVS)
                    U(i).S(Resid).FS_SteelStrip_Eq = GetTextToCharNew(e, n, DIVS)
                    U(i).S(Resid).FS_SteelGrid_Static = GetTextToCharNew(e, n, DIVS)
                    U(i).S(Resid).FS_SteelGrid_Eq = GetTextToCharNew(e, n, DIVS)
                    U(i).S(Resid).FS_Geosynthetics_Static = GetTextToCharNew(e, n, DIVS)
                    U(i).S(Resid).FS_Geosynthetics_Eq = GetTextToCharNew(e, n, vbNewLine)

                End If


                ' This value ends with DIVS, not a newline, so it shares a line with
                ' UseGlobalMultiplierInParatie. For versions from 9.044 up to but not including
                ' 12.6, that line holds only the multiplier flag.
                If MyVer >= 12.6 Then
                    U(i).S(Resid).DoNotUseNetWaterMethod = GetTextToCharNew(e, n, DIVS)

                Else
                    U(i).S(Resid).DoNotUseNetWaterMethod = False
                End If

                ' At version 12.6 or later this read closes the line started above. It relies on
                ' 12.6 also being at least 9.044; otherwise the cursor would stop mid-line.
                If MyVer >= 9.044 Then
                    U(i).S(Resid).UseGlobalMultiplierInParatie = GetTextToCharNew(e, n, vbNewLine)
                Else
                    U(i).S(Resid).UseGlobalMultiplierInParatie = False
                End If
            Next

            ' For files up to 8.15, PileR is reset to three new PileResistanceFactors(0) entries.
            ' Any exception here is discarded and parsing continues with the next soil code,
            ' leaving PileR as it was at that point.
            Try
                If MyVer <= 8.15 Then
                    U(i).PileR.Clear()
                    For Resid = 0 To 2
                        U(i).PileR.Add(New PileResistanceFactors(0))
                    Next
                Else
                End If
            Catch ex As Exception

            End Try
        Next i
    End Sub
End Module
End Namespace
