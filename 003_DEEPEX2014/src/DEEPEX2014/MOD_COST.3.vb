' Moves cost settings between COST records and delimited text files. Open_Default_GeneralOPTIONS
' reads a file of twelve fixed-order rows straight into C. Default_GeneralCost_To_String builds
' the general cost rows from a value table and falls back to labels taken from a text file. The
' three Save routines write such text through VB file number 249, and Save_DeepCostOptions joins a
' version line, the options text and the general cost text into one file. Open_DeepCostOptions
' reads that combined text back in the same order, handing one read position from part to part, so
' any change to a writer's field order must be matched in its reader.
Imports DeepEx2014.MOD_COST

Namespace DEEPEX2014
Partial Module MOD_COST


    ''' <summary>
    ''' Fills C from the options file at FileLocation2, one field at a time, in a fixed order. Each
    ''' field runs from Pos1 up to the next DIVS, and the last field of each row runs up to vbCrLf.
    ''' DIVS must be a single character, because every step skips mystr.Length + 1 to pass it. If
    ''' the file cannot be read, C is left exactly as it was.
    ''' </summary>
    Sub Open_Default_GeneralOPTIONS(ByRef C As COST, ByVal FileLocation2 As String, ByRef DIVS As String)

        Dim F1 As Integer
        Dim MyFileLocation As String = ""
        Dim MyText As String = ""

        MyFileLocation = FileLocation2
        Dim TextLength As Integer
        Dim MyR As String
        Try
            F1 = 1
            ' If the first open fails, file number 1 is closed and the open is tried once more; a
            ' second failure falls to the outer Catch.
            Try
                FileSystem.FileOpen(F1, MyFileLocation, OpenMode.Input)
            Catch exc1 As Exception
                FileSystem.FileClose(F1)
                FileSystem.FileOpen(F1, MyFileLocation, OpenMode.Input)
            End Try
            ' An empty file leaves MyText empty, so the first IndexOf below returns -1.
            Do Until EOF(F1) = True
                MyR = FileSystem.LineInput(F1)
                ' LineInput strips the line end, so it is added back here. Every row, the last one
                ' included, then ends with vbCrLf, which the row-end searches below rely on.
                MyText = (MyText + MyR) & vbCrLf
            Loop
            TextLength = MyText.Length
            FileSystem.FileClose(F1)

        Catch exc As Exception

            MsgBox("FILE NOT FOUND:" & MyFileLocation)
            ' This jumps to the label 18 near the end of the method, not to the assignment above.
            ' All parsing is skipped and only the closing Try runs.
            GoTo 18

        End Try
        Dim Pos1 As Integer
        Dim Pos2 As Integer
        Dim mystr As String
        Pos1 = 0
        ' Worked example with DIVS = "~" and text starting "A~B~...": Pos1 = 0, IndexOf gives Pos2
        ' = 1, mystr = "A", and Pos1 becomes 0 + 1 + 1 = 2, the first character of the next field.
        Pos2 = MyText.IndexOf(DIVS, Pos1)
        ' If the separator is missing, IndexOf returns -1 and Substring gets a negative length and
        ' throws. This parsing sits outside the Try, so the exception reaches the caller with C
        ' only partly filled.
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.CountryDes = mystr
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.StateDes = mystr
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.CityCST.City = mystr
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        ' CDbl and CBool convert using the current culture, so numbers and booleans in the file
        ' must be written the way that culture reads them.
        C.CityCST.M_mat = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.CityCST.M_Inst = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.CityCST.M_Tot = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.CityCST.ZIP1 = mystr
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.CityCST.ZIP2 = mystr
        Pos1 = Pos1 + mystr.Length + 1

        ' The last field of the first row ends at the line break rather than at DIVS. Row 1 holds
        ' nine fields, from the country text to Use_Mtot.
        Pos2 = MyText.IndexOf(vbCrLf, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.CityCST.Use_Mtot = CBool(mystr)
        ' Adding 2 steps over both CR and LF, so Pos1 lands on the first character of the next
        ' row.
        Pos1 = Pos1 + mystr.Length + 2
        '''''Currency
        Pos2 = MyText.IndexOf(DIVS, Pos1)
        ' Row 2 holds the currency text, the conversion factor and the auto-convert flag.
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.CUR.DES = mystr
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.CUR.CONV = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(vbCrLf, Pos1)

        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.Currency_AutoConvert = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 2

        ' Row 3 holds Use_Length followed by the three Exc_ numbers.
        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.Use_Length = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.Exc_L = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.Exc_PER = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(vbCrLf, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.Exc_Lsup = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 2

        ' Row 4 holds TimeType as an integer, then two time values.
        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.TimeType = CInt(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.TimePerStage = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(vbCrLf, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.TimeTotal = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 2
        '''''EXCAVATION
        Pos2 = MyText.IndexOf(DIVS, Pos1)
        ' Row 5 holds seven excavation fields of C.C_EXC.
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_EXC.Use_Exc_Mult = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_EXC.Exc_Mult = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_EXC.VOL_EXP = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_EXC.Use_Mcompact = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_EXC.Use_Sizefactors = mystr
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_EXC.f = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(vbCrLf, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_EXC.m = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 2

        ' Row 6 holds the contamination settings and ends with the three MC values.
        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_EXC.ContaminationType = CInt(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_EXC.D1 = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_EXC.D2 = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_EXC.CP = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_EXC.ContaminationM = CInt(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        ' ReDim makes MC a fresh three-element array (indexes 0 to 2) and drops any earlier
        ' contents before the next three fields fill it.
        ReDim C.C_EXC.MC(2)
        C.C_EXC.MC(0) = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_EXC.MC(1) = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(vbCrLf, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_EXC.MC(2) = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 2

        ' Row 7 holds ten water fields of C.C_WTR and ends with Wells_User at the line break.
        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WTR.Include = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WTR.Include_Pumps = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WTR.Include_wells = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WTR.Wells_Nuser = CInt(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WTR.Wells_ST_D = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WTR.Pumps_Nwell = CInt(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WTR.Pumps_Nuser = CInt(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WTR.Pumps_User = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WTR.Wells_SP = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(vbCrLf, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WTR.Wells_User = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 2

        ' Row 8 holds ten C.C_TB fields, with grout_Over last.
        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_TB.S_Type = CInt(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_TB.Use_M_Obstruct = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_TB.M_Obstruct = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_TB.R_Type = CInt(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_TB.Use_Header = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_TB.Header = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_TB.UseSizeFactors = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_TB.f = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_TB.m = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(vbCrLf, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_TB.grout_Over = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 2
        'STAG LEVEL BREAK COST
        Pos2 = MyText.IndexOf(DIVS, Pos1)
        ' Row 9 holds three C.C_SLB fields.
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_SLB.Mties = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_SLB.Mtop = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(vbCrLf, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_SLB.Conventional = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 2
        '''''''CHINESE WALE
        Pos2 = MyText.IndexOf(DIVS, Pos1)
        ' Row 10 holds three C.C_WALE fields.
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WALE.Include = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WALE.Use_Assume_Weight = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(vbCrLf, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WALE.W_User = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 2

        ' Row 11 holds ten C.C_WALL fields. Here M_Obstruct is read before Use_M_Obstruct, the
        ' reverse of the C.C_TB order in row 8.
        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WALL.SP_Type = CInt(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WALL.SHP_Type = CInt(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WALL.SW_Over = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WALL.SW_M_R = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1
        '''MSPB Obstruction
        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WALL.M_Obstruct = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WALL.Use_M_Obstruct = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WALL.f = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WALL.m = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WALL.Use_SizeFactors = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(vbCrLf, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.C_WALL.DoNotAllowLessThan1 = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 2

        ' Row 12 holds four include flags, then the four matching numbers in the same order, then
        ' Use_total_M.
        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.Include_MOB = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.Include_Over = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.Include_Cont = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.Include_MGlobal = CBool(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.P_MOB = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.P_Over = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.P_Cont = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(DIVS, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.M_Global = CDbl(mystr)
        Pos1 = Pos1 + mystr.Length + 1

        Pos2 = MyText.IndexOf(vbCrLf, Pos1)
        mystr = MyText.Substring(Pos1, Pos2 - Pos1)
        C.Use_total_M = CBool(mystr)
        ' Pos1 is not used after this; any text past the twelfth line break is ignored.
        Pos1 = Pos1 + mystr.Length + 2


18:     Try
            ' Both the normal path and a failed read reach this close, and any error it raises is
            ' ignored.
            FileSystem.FileClose(F1)
        Catch exc As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Writes C as the general cost text read back field by field by Open_Default_GeneralCost and
    ''' GeneneralCost_From_String: 37 rows of six fields split by DIVS, then the unit system row
    ''' and (from version 11.04) the strut and top-down factors. Fields that hold no value take the
    ''' label at the same place in the table file FileLocation, or stay empty without it.
    ''' </summary>
    Sub Default_GeneralCost_To_String(ByRef C As COST, ByVal FileLocation As String, ByRef str As String, ByRef MyI As Integer, ByRef DIVS As String, ByVal MyVersion As Double, ByRef P3 As Project3D_Deep)
        ' Each row of V becomes one output line of six fields, and a cell holding Nothing takes
        ' its text from the label file instead. A boxed number is never Nothing, so a numeric zero
        ' is written as "0". Only literal Nothing cells, or string members left as Nothing, fall
        ' back to labels. Row 24 is made only of labels.
        Dim V As Object(,) = {
            {C.CUR.DES, C.CUR.CONV, Nothing, MyI, Nothing, Nothing},
            {Nothing, Nothing, C.C_WALL.SP_INST(0), C.C_WALL.SP_ST_D, Nothing, Nothing},
            {Nothing, Nothing, C.C_WALL.SP_INST(1), Nothing, Nothing, Nothing},
            {Nothing, C.C_WALL.SHP_MAT(0), C.C_WALL.SHP_INST(0), C.C_WALL.SHP_ST_D, Nothing, Nothing},
            {Nothing, C.C_WALL.SHP_MAT(1), C.C_WALL.SHP_INST(1), Nothing, Nothing, Nothing},
            {Nothing, Nothing, C.C_WALL.SCP_INST(0), C.C_WALL.SCP_ST_D, Nothing, Nothing},
            {Nothing, Nothing, C.C_WALL.SCP_INST(1), Nothing, Nothing, Nothing},
            {Nothing, Nothing, C.C_WALL.SW_Trench_SOIL, C.C_WALL.SW_ST_D, Nothing, Nothing},
            {Nothing, Nothing, C.C_WALL.SW_Trench_ROCK, Nothing, Nothing, Nothing},
            {Nothing, C.C_TB.grout_MAT, C.C_TB.grout_INST, Nothing, Nothing, Nothing},
            {Nothing, Nothing, C.C_TB.RC(1), C.C_TB.ST_D, Nothing, Nothing},
            {Nothing, Nothing, C.C_TB.RC(0), Nothing, Nothing, Nothing},
            {Nothing, Nothing, C.C_TB.RC(2), Nothing, Nothing, Nothing},
            {Nothing, Nothing, C.C_TB.SC(0), C.C_TB.ST_D, Nothing, Nothing},
            {Nothing, Nothing, C.C_TB.SC(1), Nothing, Nothing, Nothing},
            {Nothing, Nothing, C.C_TB.SC(2), Nothing, Nothing, Nothing},
            {Nothing, C.C_TB.Strand_MAT(0), Nothing, Nothing, Nothing, Nothing},
            {Nothing, C.C_TB.Strand_MAT(1), Nothing, Nothing, Nothing, Nothing},
            {Nothing, C.C_TB.Strand_MAT(2), Nothing, Nothing, Nothing, Nothing},
            {Nothing, C.C_TB.Strand_MAT(3), Nothing, Nothing, Nothing, Nothing},
            {Nothing, C.C_STR.Steel_C_36, C.C_STR.INST, Nothing, Nothing, Nothing},
            {Nothing, C.C_STR.Steel_C_50, C.C_STR.INST, Nothing, Nothing, Nothing},
            {Nothing, C.C_SLB.C_MAT, C.C_SLB.C_INST, Nothing, Nothing, Nothing},
            {Nothing, C.C_SLB.R_MAT, C.C_SLB.R_INST, Nothing, Nothing, Nothing},
            {Nothing, Nothing, Nothing, Nothing, Nothing, Nothing},
            {Nothing, C.C_WALE.Cost_MAT_36, C.C_WALE.INST, Nothing, Nothing, Nothing},
            {Nothing, C.C_WALE.Cost_MAT_50, Nothing, Nothing, Nothing, Nothing},
            {Nothing, C.C_EXC.B_M, C.C_EXC.B_L, Nothing, Nothing, Nothing},
            {Nothing, C.C_EXC.C_M, C.C_EXC.C_L, Nothing, Nothing, Nothing},
            {Nothing, Nothing, C.C_EXC.S_L, C.C_EXC.ST_D, Nothing, Nothing},
            {Nothing, Nothing, C.C_EXC.R_L, Nothing, Nothing, Nothing},
            {Nothing, Nothing, C.C_EXC.H_E, Nothing, Nothing, Nothing},
            {Nothing, C.C_WTR.Wells_MAT, C.C_WTR.Wells_INST, C.C_WTR.Wells_ST_D, Nothing, Nothing},
            {Nothing, Nothing, C.C_WTR.Pumps_INST, Nothing, Nothing, Nothing},
            {Nothing, C.C_WALL.SP_Lagging_M, C.C_WALL.SP_Lagging_I, Nothing, Nothing, Nothing},
            {Nothing, C.C_WALL.SW_Tremie_MAT, C.C_WALL.SW_Tremie_INST, Nothing, Nothing, Nothing},
            {Nothing, Nothing, C.C_TB.Header, Nothing, Nothing, Nothing}}
        Dim Labels() As String = Nothing
        Try
            ' A missing or unreadable label file leaves Labels as Nothing, and the empty cells are
            ' then written as empty fields.
            If System.IO.File.Exists(FileLocation) Then Labels = System.IO.File.ReadAllLines(FileLocation)
        Catch ex As Exception
        End Try
        Dim sb As New System.Text.StringBuilder
        For r As Integer = 0 To V.GetUpperBound(0)
            Dim LabelRow() As String = Nothing
            ' Label lines are split on "~", not on DIVS, and line r of the label file serves row r
            ' of V. Rows past the end of that file get no labels.
            If Labels IsNot Nothing AndAlso r < Labels.Length Then LabelRow = Labels(r).Split("~"c)
            For f As Integer = 0 To V.GetUpperBound(1)
                ' Example for row 0 with CUR.DES = "EUR", CONV = 1.5, MyI = 2 and the label line
                ' "a~b~c~d~e~f": the fields written are EUR, 1.5, c, 2, e and f, joined by DIVS
                ' and ended with vbCrLf.
                If V(r, f) IsNot Nothing Then
                    sb.Append(CStr(V(r, f)))
                ElseIf LabelRow IsNot Nothing AndAlso f < LabelRow.Length Then
                    sb.Append(LabelRow(f))
                End If
                ' Each row gets five separators and one line break, so it always has six fields
                ' even when all of them are empty.
                If f < V.GetUpperBound(1) Then sb.Append(DIVS) Else sb.Append(vbCrLf)
            Next
        Next
        sb.Append(CStr(C.UnitSystem) & vbCrLf)
        ' Below version 11.04 the text ends after the unit system line.
        If MyVersion >= 11.04 Then sb.Append(CStr(C.C_EXC.F_Struts) & DIVS & CStr(C.C_EXC.F_TopDown) & vbCrLf)
        str = sb.ToString
    End Sub

    ''' <summary>
    ''' Turns C into the general cost text and writes it to FileLocation2. OpenMode.Output creates
    ''' or truncates the file. Any open or write error closes the file and is shown in a message
    ''' box. File number 249 must not be open elsewhere when this runs.
    ''' </summary>
    Public Sub Save_Default_GeneralCost(ByRef C As COST, ByVal FileLocation2 As String, ByRef tempCUR As Currency, ByRef MyI As Integer, ByRef DIVS As String,
                                        ByRef P3 As Project3D_Deep)

        Dim F1 As Integer = 249
        Dim str As String
        ' FileLocation2 is also passed as the label file, so labels come from that file's old
        ' contents. This call must run before FileOpen with OpenMode.Output, which empties the
        ' file.
        Default_GeneralCost_To_String(C, FileLocation2, str, MyI, DIVS, MyVersion, P3)
        Try
            FileSystem.FileOpen(F1, FileLocation2, OpenMode.Output)
            ' PrintLine adds its own line end after str, which already ends in vbCrLf, so the file
            ' ends with one empty line.
            FileSystem.PrintLine(F1, str)
            FileSystem.FileClose(F1)
        Catch exc As Exception
            ' This close runs whether the open or the write failed, and the message shows the path
            ' only, not the error.
            FileSystem.FileClose(F1)
            MsgBox("FILE NOT SAVED:" & FileLocation2)

        End Try

    End Sub
    ''' <summary>
    ''' Writes the options text built by Deep_Cost_Options_To_String to FileLocation2 through file
    ''' number 249. This routine adds no version line or general cost rows of its own.
    ''' </summary>
    Public Sub Save_Default_GeneralOptions(ByRef C As COST, ByVal FileLocation2 As String, ByRef DIVS As String)

        Dim F1 As Integer = 249
        Dim str As String
        Deep_Cost_Options_To_String(str, C, DIVS, MyVersion)
        Try
            ' OpenMode.Output creates or empties the file before writing. On any error the file
            ' number is closed and a message box names the path.
            FileSystem.FileOpen(F1, FileLocation2, OpenMode.Output)
            FileSystem.PrintLine(F1, str)
            FileSystem.FileClose(F1)
        Catch exc As Exception
            FileSystem.FileClose(F1)
            MsgBox("FILE NOT SAVED:" & FileLocation2)

        End Try


    End Sub
    ''' <summary>
    ''' Writes the combined file that Open_DeepCostOptions reads: a version line, then the options
    ''' text of C, then the general cost rows.
    ''' </summary>
    Public Sub Save_DeepCostOptions(ByRef C As COST, ByVal FileLocation2 As String, ByRef tempCUR As Currency, ByRef DIVS As String, ByRef P3 As Project3D_Deep)

        Dim F1 As Integer = 249
        Dim str As String
        Dim str2 As String = ""
        ' The version goes first, on its own line, so the reader can take it before anything else.
        ' str is still Nothing here, and & treats Nothing as empty, so this yields just the
        ' version and vbCrLf.
        str = str & MyVersion & vbCrLf
        Deep_Cost_Options_To_String(str, C, DIVS, MyVersion)
        ' Labels for the cost rows come from GEN_COST_TABLE_SHORT.TXT in the TXTdata folder under
        ' ParentDirectory. ParentDirectory must end with a path separator for this plain
        ' concatenation to form the path.
        Dim FileLocation As String = ParentDirectory & "TXTdata\GEN_COST_TABLE_SHORT.TXT"
        ' The cost rows are built from P3.DEEP_COST(0) and the project's unit system, not from C,
        ' so C supplies only the options part.
        Default_GeneralCost_To_String(P3.DEEP_COST(0), FileLocation, str2, P3.GeneralInfo.UnitSystem, DIVS, MyVersion, P3)

        ' The cost text follows the options text directly, and Open_DeepCostOptions reads the two
        ' parts in this order.
        str = str & str2
        Try
            FileSystem.FileOpen(F1, FileLocation2, OpenMode.Output)
            FileSystem.PrintLine(F1, str)
            FileSystem.FileClose(F1)
        Catch exc As Exception
            FileSystem.FileClose(F1)
            MsgBox("FILE NOT SAVED:" & FileLocation2)

        End Try

    End Sub
    ''' <summary>
    ''' Reads text in the layout Save_DeepCostOptions writes: the version line first, then the
    ''' options, then the general cost rows. All three parts are read through the one position i.
    ''' </summary>
    Sub Open_DeepCostOptions(ByRef InputText As String, ByRef C As COST, ByRef DIVS As String, ByRef P3 As Project3D_Deep)

        Dim i As Integer = 0
        ' CChar(vbCrLf) keeps only the carriage return, so the version is read up to the CR. The
        ' version is then passed to both readers below.
        Dim Vers As Double = CDbl(GetTextToCharNew(InputText, i, CChar(vbCrLf)))

        Try
            ' Each part has its own Try. An error in the options part shows a message, and the
            ' general cost part still runs, starting from wherever i was left.
            String_To_Deep_Cost_Options(Vers, InputText, C, i, DIVS)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": OPENING ERROR GENERAL COST OPTIONS DATA")
        End Try
        Try
            ' UniSys takes C.UnitSystem as it stands after the options part has been read. It is
            ' handed to the cost reader together with C.CUR.
            Dim UniSys As Integer = C.UnitSystem
            GeneneralCost_From_String(C, InputText, i, C.CUR, UniSys, DIVS, Vers, P3)

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": OPENING ERROR FULL COST DATA")
        End Try

    End Sub
End Module
End Namespace
