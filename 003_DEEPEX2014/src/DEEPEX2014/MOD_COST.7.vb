' Fills a COST structure from text that holds one record per line, with the fields inside each
' line separated by DIVS. A single cursor, n, is passed ByRef and moves forward field by field, so
' on return it points just after the last text read and the caller can go on reading from there.
' Fields are read in a fixed order that must match the order in which the text was written. MyVER
' selects which optional fields are present. Each value is taken as a substring and assigned
' directly to its member.
Namespace DEEPEX2014
Partial Module MOD_COST
    ''' <summary>
    ''' Each step finds the next terminator from n, takes the text between n and that terminator,
    ''' stores it, then moves n past the text and the terminator. If a terminator is missing,
    ''' IndexOf returns -1 and Substring gets a negative length, which raises
    ''' ArgumentOutOfRangeException. An empty field between two adjacent delimiters gives an empty
    ''' string and advances n by one.
    ''' </summary>
    Public Sub String_To_Deep_Cost_Options(ByRef MyVER As Double, ByRef e As String, ByRef C As COST, ByRef n As Integer, ByRef DIVS As String)
        Dim s As String
        Dim index As Integer
        ' Worked example: with DIVS "|", e "USA|TX|..." and n 0, IndexOf gives 3, s is "USA" and n
        ' becomes 4, the start of "TX". The +1 skips exactly one character, so DIVS is expected to
        ' be one character long.
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.CountryDes = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.StateDes = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.CityCST.City = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.CityCST.M_mat = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.CityCST.M_Inst = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.CityCST.M_Tot = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.CityCST.ZIP1 = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.CityCST.ZIP2 = s : n = n + s.Length + 1

        ' The last field of a line ends at vbCrLf instead of DIVS. The +2 steps over both the
        ' carriage return and the line feed, so the next line starts at n.
        index = e.IndexOf(vbCrLf, n) : s = e.Substring(n, index - n) : C.CityCST.Use_Mtot = s : n = n + s.Length + 2


        ' Currency line: description and conversion value, then the auto-convert flag as the
        ' line's last field.
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.CUR.DES = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.CUR.CONV = s : n = n + s.Length + 1
        index = e.IndexOf(vbCrLf, n) : s = e.Substring(n, index - n) : C.Currency_AutoConvert = s : n = n + s.Length + 2

        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.Use_Length = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.Exc_L = s : n = n + s.Length + 1
        ' The layout of this line depends on the version. At exactly 4.3, Exc_PER closes the line.
        ' From 4.4 on, Exc_Lsup follows it. For any other MyVER neither field is read, and the
        ' TimeType read below starts at the current position. The first test is an exact Double
        ' equality, so MyVER must hold exactly 4.3 to take that branch.
        If (MyVER = 4.3) Then
            index = e.IndexOf(vbCrLf, n) : s = e.Substring(n, index - n) : C.Exc_PER = s : n = n + s.Length + 2
        ElseIf MyVER >= 4.4 Then
            index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.Exc_PER = s : n = n + s.Length + 1
            index = e.IndexOf(vbCrLf, n) : s = e.Substring(n, index - n) : C.Exc_Lsup = s : n = n + s.Length + 2
        End If

        ' Time line: type, per-stage value and total.
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.TimeType = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.TimePerStage = s : n = n + s.Length + 1
        index = e.IndexOf(vbCrLf, n) : s = e.Substring(n, index - n) : C.TimeTotal = s : n = n + s.Length + 2

        ' First excavation line, holding the multiplier and size-factor settings. Its f and m are
        ' separate from the same-named members read later for C_TB and C_WALL.
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_EXC.Use_Exc_Mult = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_EXC.Exc_Mult = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_EXC.VOL_EXP = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_EXC.Use_Mcompact = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_EXC.Use_Sizefactors = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_EXC.f = s : n = n + s.Length + 1
        index = e.IndexOf(vbCrLf, n) : s = e.Substring(n, index - n) : C.C_EXC.m = s : n = n + s.Length + 2


        ' The contamination line continues through the three MC values that close it.
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_EXC.ContaminationType = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_EXC.D1 = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_EXC.D2 = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_EXC.CP = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_EXC.ContaminationM = s : n = n + s.Length + 1
        ' ReDim creates MC with indexes 0 through 2 and discards any earlier contents, so the
        ' three values that finish this line land in a fresh three-element array.
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : ReDim C.C_EXC.MC(2) : C.C_EXC.MC(0) = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_EXC.MC(1) = s : n = n + s.Length + 1
        index = e.IndexOf(vbCrLf, n) : s = e.Substring(n, index - n) : C.C_EXC.MC(2) = s : n = n + s.Length + 2


        ' Water line. The pump fields sit between Wells_ST_D and Wells_SP, so the writer must keep
        ' that interleaving or every later field shifts.
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WTR.Include = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WTR.Include_Pumps = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WTR.Include_wells = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WTR.Wells_Nuser = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WTR.Wells_ST_D = s : n = n + s.Length + 1

        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WTR.Pumps_Nwell = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WTR.Pumps_Nuser = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WTR.Pumps_User = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WTR.Wells_SP = s : n = n + s.Length + 1
        index = e.IndexOf(vbCrLf, n) : s = e.Substring(n, index - n) : C.C_WTR.Wells_User = s : n = n + s.Length + 2


        ' Line for C_TB, ending with grout_Over.
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_TB.S_Type = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_TB.Use_M_Obstruct = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_TB.M_Obstruct = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_TB.R_Type = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_TB.Use_Header = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_TB.Header = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_TB.UseSizeFactors = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_TB.f = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_TB.m = s : n = n + s.Length + 1
        index = e.IndexOf(vbCrLf, n) : s = e.Substring(n, index - n) : C.C_TB.grout_Over = s : n = n + s.Length + 2

        ' Line for C_SLB: Mties, Mtop, then Conventional.
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_SLB.Mties = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_SLB.Mtop = s : n = n + s.Length + 1
        index = e.IndexOf(vbCrLf, n) : s = e.Substring(n, index - n) : C.C_SLB.Conventional = s : n = n + s.Length + 2

        ' Line for C_WALE: the include flag, the assumed-weight switch, then the user weight.
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WALE.Include = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WALE.Use_Assume_Weight = s : n = n + s.Length + 1
        index = e.IndexOf(vbCrLf, n) : s = e.Substring(n, index - n) : C.C_WALE.W_User = s : n = n + s.Length + 2

        ' Line for C_WALL. Here M_Obstruct is read before Use_M_Obstruct, the reverse of the C_TB
        ' line, so the writing side must follow this same order.
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WALL.SP_Type = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WALL.SHP_Type = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WALL.SW_Over = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WALL.SW_M_R = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WALL.M_Obstruct = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WALL.Use_M_Obstruct = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WALL.f = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WALL.m = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.C_WALL.Use_SizeFactors = s : n = n + s.Length + 1
        index = e.IndexOf(vbCrLf, n) : s = e.Substring(n, index - n) : C.C_WALL.DoNotAllowLessThan1 = s : n = n + s.Length + 2

        ' The four include flags do not end their line. The same line continues with the P_ values
        ' and M_Global and closes only at Use_total_M.
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.Include_MOB = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.Include_Over = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.Include_Cont = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.Include_MGlobal = s : n = n + s.Length + 1

        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.P_MOB = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.P_Over = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.P_Cont = s : n = n + s.Length + 1
        index = e.IndexOf(DIVS, n) : s = e.Substring(n, index - n) : C.M_Global = s : n = n + s.Length + 1
        index = e.IndexOf(vbCrLf, n) : s = e.Substring(n, index - n) : C.Use_total_M = s : n = n + s.Length + 2
        ' From version 10.009 on, the unit system follows. GetTextToCharNew receives e, the cursor
        ' and vbCr as the terminator, and its result becomes UnitSystem. For older versions
        ' UnitSystem is left unchanged and n points just after the final vbCrLf.
        If MyVER >= 10.009 Then C.UnitSystem = GetTextToCharNew(e, n, vbCr)


    End Sub


End Module
End Namespace
