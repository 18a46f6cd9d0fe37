' Reads steel section catalogs from text files under ParentDirectory's TXTdata folder and fills
' list controls or parallel arrays with section designations, filtered by design standard, section
' kind and unit system. The beam loaders split each row on tabs, and the array loaders rebuild a
' full SteelBeam per row, convert it to the caller's units, and keep only rows that pass the type,
' standard, size and, in one variant, slenderness tests. Both array loaders use file number 1 and
' take turns through SteelBeamDBfileIsOpen, which each sets after opening and clears after
' closing. SteelBeamMatches compares two SteelBeam records property by property.
Imports System.IO
Imports DEEPEX2014.MOD_3D

Namespace DEEPEX2014
Partial Public Module MOD_SteelBeams

    Public UseEUdesignations As Boolean
    ''' <summary>
    ''' Section kind codes stored in SteelBeam.Type; the array loaders below only ever assign Beam
    ''' (0) or Channel (3), from the row's type letter.
    ''' </summary>
    Public Const SteelBeam_Type_Beam = 0
    Public Const SteelBeam_Type_Pipe = 1
    Public Const SteelBeam_Type_HS = 2
    Public Const SteelBeam_Type_Channel = 3

    Public Const SteelBeam_Type_Beam_Asymetric = 4
    Public Const SteelBeam_Type_SolidPipe = 5
    Public Const SteelBeam_Type_SolidRect = 6

    Public Const SteelBeam_Type_LBeam = 7
    Public Const SteelBeam_Type_Custom = 8
    Public Const SteelBeam_Type_SheetPile = 9
    ''' <summary>
    ''' Set while an array loader holds the beam database on file number 1; the other array loader
    ''' waits in half-second steps until it is cleared.
    ''' </summary>
    Public SteelBeamDBfileIsOpen As Boolean

    ''' <summary>
    ''' Returns False at the first property that differs, so True means every compared property is
    ''' equal; doubles are compared exactly, so values differing by any amount, even rounding noise,
    ''' do not match; neither argument is modified despite ByRef.
    ''' </summary>
    Public Function SteelBeamMatches(ByRef s1 As SteelBeam, ByRef s2 As SteelBeam) As Boolean

        If s1.DES <> s2.DES Then Return False
        If s1.Name <> s2.Name Then Return False
        If s1.Section <> s2.Section Then Return False
        If s1.Type <> s2.Type Then Return False
        If s1.IsCustom <> s2.IsCustom Then Return False
        If s1.IsComposite <> s2.IsComposite Then Return False
        If s1.WebIsCompact <> s2.WebIsCompact Then Return False
        If s1.WebIsCompactB <> s2.WebIsCompactB Then Return False
        If s1.FlangeIsCompact <> s2.FlangeIsCompact Then Return False
        If s1.FlangeIsCompactB <> s2.FlangeIsCompactB Then Return False
        If s1.Rotation <> s2.Rotation Then Return False
        If s1.IsFlat <> s2.IsFlat Then Return False
        If s1.E <> s2.E Then Return False
        If s1.Ixx <> s2.Ixx Then Return False
        If s1.Iyy <> s2.Iyy Then Return False
        If s1.Sxx <> s2.Sxx Then Return False
        If s1.Syy <> s2.Syy Then Return False
        If s1.A <> s2.A Then Return False
        If s1.D <> s2.D Then Return False
        If s1.tP <> s2.tP Then Return False
        If s1.bf <> s2.bf Then Return False
        If s1.tf <> s2.tf Then Return False
        If s1.tw <> s2.tw Then Return False
        If s1.T <> s2.T Then Return False
        If s1.k <> s2.k Then Return False
        If s1.Fy <> s2.Fy Then Return False
        If s1.Fall <> s2.Fall Then Return False
        If s1.Fmax <> s2.Fmax Then Return False
        If s1.rX <> s2.rX Then Return False
        If s1.rY <> s2.rY Then Return False
        If s1.rT <> s2.rT Then Return False
        If s1.J <> s2.J Then Return False
        If s1.W <> s2.W Then Return False
        If s1.Cw <> s2.Cw Then Return False
        If s1.Zxx <> s2.Zxx Then Return False
        If s1.Zyy <> s2.Zyy Then Return False
        If s1.Standard <> s2.Standard Then Return False
        If s1.IsWelded <> s2.IsWelded Then Return False
        If s1.IsColdFormed <> s2.IsColdFormed Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Clears target and adds the designation of each qualifying row; target is late-bound, so it
    ''' must expose Items.Clear and Items.Add (a ComboBox or ListBox works); ReadMetricDB is not
    ''' read here.
    ''' </summary>
    Public Sub UpdateBeamListFromDataBase(ByRef target As Object, Standard As Integer, ReadMetricDB As Boolean, IncludeOnlyChannelsB As Boolean, IncludeAllB As Boolean, ByRef UseCanadian As Boolean)

        Dim DBid As Integer
        Dim MySteel As String
        Dim tDES As String

        Dim DBstend, DBunit, DBtyp As String
        Dim mystand As Integer, DBstand As Integer
        Dim IncludeB As Boolean
        Dim DBname As String = ParentDirectory & "TXTdata\DATABASE_v3comb.txt"

        ' The Canadian file replaces the combined file only when Standard is 1 and UseCanadian is
        ' True.
        If Standard = 1 And UseCanadian = True Then DBname = ParentDirectory & "TXTdata\Database_Steel_Canadian.txt"

        ' A target without Items.Clear is ignored here; the later Items.Add would then fail inside
        ' the per-row Try and skip every row.
        Try
            target.Items.Clear()
        Catch ex As Exception

        End Try

        Try
            DBid = FreeFile()
            FileOpen(DBid, DBname, OpenMode.Input)

            ' The header and the line after it are both discarded, so data starts at the third
            ' line, as in the array loaders.
            MySteel = LineInput(DBid) ' read header

            MySteel = LineInput(DBid) ' read first line'

            Do Until EOF(DBid)

                mystand = 0
                MySteel = LineInput(DBid) ' read line'
                ' Columns used: 0 designation, 2 standard code, 3 unit code, 4 type letter.
                Dim DBreadDAT As String() = MySteel.Split(Chr(9))

                ' A row that is short or has a non-numeric standard throws here and is skipped
                ' silently; reading continues with the next line.
                Try

                tDES = DBreadDAT(0)
                DBstend = DBreadDAT(2)
                DBunit = DBreadDAT(3)
                DBtyp = DBreadDAT(4)
                DBstand = CInt(DBstend)

                    DBstand = CInt(DBstend)
                    IncludeB = False

                    ' Standard 0 accepts every standard; otherwise a row with a different standard
                    ' is skipped at once with Continue Do.
                    If Standard = 0 Then
                        IncludeB = True
                    ElseIf Standard = DBstand Then
                        IncludeB = True
                    Else
                        Continue Do
                    End If

                    ' With IncludeAllB False, IncludeOnlyChannelsB picks channels only ("C" or
                    ' "U"), and otherwise channels are dropped; with IncludeAllB True every row of
                    ' the standard is kept.
                    If IncludeAllB = False Then

                        If IncludeOnlyChannelsB Then

                            If DBtyp = "C" Or DBtyp = "U" Then
                                IncludeB = True
                            Else
                                IncludeB = False
                            End If

                        Else

                            If DBtyp = "C" Or DBtyp = "U" Then
                                IncludeB = False

                            End If

                        End If

                    End If

                    If IncludeB = True Then
                        target.Items.Add(tDES)

                    End If

                Catch ex As Exception

                End Try

            Loop

        Catch ex As Exception

            MsgBox("Steel Database file Databasev3_Comb.txt not found or other reading error." & DBname)

        Finally

            FileClose(DBid)

        End Try

    End Sub
    ''' <summary>
    ''' Fills five parallel arrays (designation, depth, weight, Sxx, standard) indexed alike, one
    ''' entry per accepted row, with values in unit system MyU; if no row qualifies the arrays stay
    ''' Nothing, so callers must check before use.
    ''' </summary>
    Public Sub UpdateBeamListFromDataBase_ARRAY(ByRef BM_L() As String, ByRef BM_D() As Double, ByRef BM_W() As Double, ByRef BM_Sxx() As Double, ByRef BM_STD() As Integer, ByRef Standard As Integer, ByRef ReadMetricDB As Boolean, ByRef IncludeType As Integer, ByRef MyU As Integer, UseCanadian As Boolean, Optional DiamSizeLimitsDx As List(Of Double) = Nothing)

        Dim DBid As Integer
        Dim MySteel As String

        Dim IncludeB As Boolean
        Dim SizeOK As Boolean
        Dim DBname As String = ParentDirectory & "TXTdata\DATABASE_v3comb.txt"

        If Standard = 1 And UseCanadian = True Then DBname = ParentDirectory & "TXTdata\Database_Steel_Canadian.txt"

        Dim LineCount As Integer = -1
        Dim ValsStd() As String
        Dim tSteelBeam As New SteelBeam
        Dim l As Integer

        ' Clearing the ByRef arrays first means results never mix with a previous call's contents.
        BM_L = Nothing
        BM_D = Nothing
        BM_W = Nothing
        BM_Sxx = Nothing
        BM_STD = Nothing
        Dim ListCount As Integer = -1

        Try

            ' A fixed file number is shared with the KLR variant, which is why the open flag is
            ' checked first.
            DBid = 1
            While SteelBeamDBfileIsOpen
                wait(0.5)
            End While

            ' Closes file number 1 in case it was left open, so the FileOpen below does not fail
            ' on a number already in use.
            Try
                FileClose(DBid)
            Catch ex As Exception

            End Try

            ' Retries every half second with no limit while the file exists, so the call does not
            ' return until the file opens.
            While (1)

                Try
                    FileOpen(DBid, DBname, OpenMode.Input)
                    Exit While
                Catch ex As Exception
                    ' A missing file rethrows to the outer Catch, which swallows it and returns
                    ' with all arrays Nothing.
                    If Not File.Exists(DBname) Then Throw
                    wait(0.5)
                End Try
            End While

            SteelBeamDBfileIsOpen = True

            Do Until EOF(DBid)

                LineCount += 1

                MySteel = LineInput(DBid) ' read line'

                If LineCount >= 2 Then

                    ' Passes "." as the decimal separator for the row before CDbl parses its
                    ' numeric columns.
                    Smart_DecimalStringReplace(MySteel, ".")

                    ValsStd = MySteel.Split(Chr(9))

                    ' Rows with five or fewer tab fields are skipped; accepted rows are then read
                    ' through column 20.
                    If ValsStd.GetUpperBound(0) > 4 Then

                        ' One SteelBeam instance is reused for every row; each property read here
                        ' is overwritten per row, so no values carry over.
                        With tSteelBeam

                            .DES = ValsStd(0)
                            .Section = ValsStd(0)
                            .W = CDbl(ValsStd(1))
                            .Standard = ValsStd(2)
                            l = CInt(ValsStd(3))
                            .Type = 0  'BEAM
                            If ValsStd(4) = "C" Then .Type = 3  ' channel
                            If ValsStd(4) = "U" Then .Type = 3 ' U
                            .A = CDbl(ValsStd(5))
                            .D = CDbl(ValsStd(6))
                            .bf = CDbl(ValsStd(7))
                            .tw = CDbl(ValsStd(8))
                            .tf = CDbl(ValsStd(9))
                            .k = CDbl(ValsStd(10))
                            ' Clear web height between fillets: for D = 12 and k = 1, T = 12 - 2 *
                            ' 1 = 10.
                            .T = .D - 2 * .k
                            .Ixx = CDbl(ValsStd(11))
                            .Zxx = CDbl(ValsStd(12))
                            .Sxx = CDbl(ValsStd(13))
                            .rX = CDbl(ValsStd(14))
                            .Iyy = CDbl(ValsStd(15))
                            .Zyy = CDbl(ValsStd(16))
                            .Syy = CDbl(ValsStd(17))
                            .rY = CDbl(ValsStd(18))
                            Dim Iyy As Double = .Iyy
                            Dim tw As Double = .tw
                            Dim D As Double = .D
                            Dim k As Double = .k
                            Dim a As Double = .A
                            Dim T As Double = D - 2 * k
                            ' rT_Beam is given the row's own values before any unit conversion,
                            ' and the result is rounded to two decimals.
                            .rT = Math.Round(rT_Beam(Iyy, a, tw, T, D, k), 2)
                            .J = CDbl(ValsStd(19))
                            .Cw = CDbl(ValsStd(20))

                        End With

                        ' IncludeType 1 keeps beams (Type 0) and -1 keeps channels (Type 3); any
                        ' other value leaves IncludeB False, so nothing is added.
                        IncludeB = False
                        If IncludeType = 1 Then
                            If tSteelBeam.Type = 0 Then
                                IncludeB = True
                            End If
                        End If

                        If IncludeType = -1 Then
                            If tSteelBeam.Type = 3 Then
                                IncludeB = True
                            End If
                        End If

                        ' A nonzero Standard then drops rows whose standard column differs, even
                        ' if the type test passed.
                        If Standard <> 0 Then
                            If tSteelBeam.Standard <> Standard Then
                                IncludeB = False
                            End If
                        End If

                        If IncludeB Then

                            ' Unit codes are 1-based indices into UnitConvert; the beam is
                            ' converted before the size test, so DiamSizeLimitsDx must be in MyU
                            ' units and the stored D, W and Sxx are in MyU units.
                            If MyU <> l Then
                                Dim tcon As UnitConversion = DetermineUnitConvertor(UnitConvert(l - 1), UnitConvert(MyU - 1))
                                ModifyUnits_SteelBeam(tSteelBeam, tcon, False)
                            End If
                            SizeOK = False
                            If DiamSizeLimitsDx Is Nothing Then
                                SizeOK = True
                            Else
                                ' Diagonal of the D by bf bounding rectangle; the row passes if it
                                ' is below any limit, in effect the largest. Example: D = 12, bf =
                                ' 5 gives 13, which passes with limits {10, 14} on 14. An empty,
                                ' non-Nothing list rejects every row.
                                Dim diam As Double = Math.Sqrt(tSteelBeam.D ^ 2 + tSteelBeam.bf ^ 2)
                                For k = 0 To DiamSizeLimitsDx.Count - 1
                                    If diam < DiamSizeLimitsDx(k) Then

                                        SizeOK = True
                                        Exit For
                                    End If
                                Next
                            End If
                            If SizeOK = True Then

                                ListCount += 1

                                ' Each accepted row grows all five arrays by one so the same index
                                ' refers to one section in each.
                                ReDim Preserve BM_L(ListCount)
                                ReDim Preserve BM_D(ListCount)
                                ReDim Preserve BM_W(ListCount)
                                ReDim Preserve BM_Sxx(ListCount)
                                ReDim Preserve BM_STD(ListCount)

                                BM_L(ListCount) = tSteelBeam.DES
                                BM_D(ListCount) = tSteelBeam.D
                                BM_W(ListCount) = tSteelBeam.W
                                BM_Sxx(ListCount) = tSteelBeam.Sxx
                                BM_STD(ListCount) = tSteelBeam.Standard

                            End If

                        End If
                    End If

                End If

            Loop

        Catch ex As Exception


        End Try
        Try
            FileClose(DBid)
        Catch ex As Exception

        End Try

        SteelBeamDBfileIsOpen = False

    End Sub
    ''' <summary>
    ''' Same as UpdateBeamListFromDataBase_ARRAY, plus a slenderness filter: when KLR_MAX is
    ''' positive, rows whose KL/r about either axis exceeds KLR_MAX are dropped, using the lengths
    ''' and effective length factors in BM_Check.
    ''' </summary>
    Public Sub UpdateBeamListFromDataBase_ARRAY_WithBeamCheckAndKLR(ByRef BM_L() As String, ByRef BM_D() As Double, ByRef BM_W() As Double, ByRef BM_Sxx() As Double, ByRef BM_STD() As Integer, ByRef Standard As Integer, ByRef ReadMetricDB As Boolean, ByRef IncludeType As Integer, ByRef MyU As Integer, UseCanadian As Boolean, ByRef BM_Check As Beam_Check, ByRef KLR_MAX As Double, Optional DiamSizeLimitsDx As List(Of Double) = Nothing)

        Dim DBid As Integer
        Dim MySteel As String

        Dim IncludeB As Boolean
        Dim SizeOK As Boolean
        Dim DBname As String = ParentDirectory & "TXTdata\DATABASE_v3comb.txt"

        ' The Canadian file is used only for Standard 1 with UseCanadian True.
        If Standard = 1 And UseCanadian = True Then DBname = ParentDirectory & "TXTdata\Database_Steel_Canadian.txt"

        Dim LineCount As Integer = -1
        Dim ValsStd() As String
        Dim tSteelBeam As New SteelBeam
        Dim l As Integer

        BM_L = Nothing
        BM_D = Nothing
        BM_W = Nothing
        BM_Sxx = Nothing
        BM_STD = Nothing
        Dim ListCount As Integer = -1

        Try

            ' Shares file number 1 and the open flag with UpdateBeamListFromDataBase_ARRAY so the
            ' two loaders do not open the file at the same time.
            DBid = 1

            While SteelBeamDBfileIsOpen
                wait(0.5)
            End While


            Try
                FileClose(DBid)
            Catch ex As Exception

            End Try

            ' Retries every half second while the file exists; a missing file rethrows and ends
            ' the call with empty arrays.
            While (1)

                Try
                    FileOpen(DBid, DBname, OpenMode.Input)
                    Exit While
                Catch ex As Exception
                    If Not File.Exists(DBname) Then Throw
                    wait(0.5)
                End Try
            End While

            SteelBeamDBfileIsOpen = True

            Do Until EOF(DBid)

                LineCount += 1

                MySteel = LineInput(DBid) ' read line'

                ' Skips the two header lines; LineCount is 0 for the first line read.
                If LineCount >= 2 Then

                    Smart_DecimalStringReplace(MySteel, ".")

                    ValsStd = MySteel.Split(Chr(9))

                    If ValsStd.GetUpperBound(0) > 4 Then

                        With tSteelBeam

                            .DES = ValsStd(0)
                            .Section = ValsStd(0)
                            .W = CDbl(ValsStd(1))
                            .Standard = ValsStd(2)
                            l = CInt(ValsStd(3))
                            .Type = 0  'BEAM
                            If ValsStd(4) = "C" Then .Type = 3  ' channel
                            If ValsStd(4) = "U" Then .Type = 3 ' U
                            .A = CDbl(ValsStd(5))
                            .D = CDbl(ValsStd(6))
                            .bf = CDbl(ValsStd(7))
                            .tw = CDbl(ValsStd(8))
                            .tf = CDbl(ValsStd(9))
                            .k = CDbl(ValsStd(10))
                            .T = .D - 2 * .k
                            .Ixx = CDbl(ValsStd(11))
                            .Zxx = CDbl(ValsStd(12))
                            .Sxx = CDbl(ValsStd(13))
                            .rX = CDbl(ValsStd(14))
                            .Iyy = CDbl(ValsStd(15))
                            .Zyy = CDbl(ValsStd(16))
                            .Syy = CDbl(ValsStd(17))
                            .rY = CDbl(ValsStd(18))
                            Dim Iyy As Double = .Iyy
                            Dim tw As Double = .tw
                            Dim D As Double = .D
                            Dim k As Double = .k
                            Dim a As Double = .A
                            Dim T As Double = D - 2 * k
                            .rT = Math.Round(rT_Beam(Iyy, a, tw, T, D, k), 2)
                            .J = CDbl(ValsStd(19))
                            .Cw = CDbl(ValsStd(20))

                        End With

                        ' IncludeType 1 keeps beams only, -1 channels only; other values include
                        ' nothing.
                        IncludeB = False
                        If IncludeType = 1 Then
                            If tSteelBeam.Type = 0 Then
                                IncludeB = True
                            End If
                        End If

                        If IncludeType = -1 Then
                            If tSteelBeam.Type = 3 Then
                                IncludeB = True
                            End If
                        End If

                        If Standard <> 0 Then
                            If tSteelBeam.Standard <> Standard Then
                                IncludeB = False
                            End If
                        End If

                        ' KL/r is computed before unit conversion, so r is still in the row's unit
                        ' system l.
                        If KLR_MAX > 0 Then

                            ' pf scales the length to the radius unit: 12 when the row uses unit
                            ' code 1, else 100; tFT converts BM_Check lengths by 0.3048 when the
                            ' caller's units and the row's differ between code 1 and others.
                            Dim pf As Double = 12
                            If l <> 1 Then pf = 100
                            Dim tFT As Double = 1
                            If l <> 1 And MyU = 1 Then tFT = 0.3048
                            If l = 1 And MyU <> 1 Then tFT = 1.0 / 0.3048
                            ' Example: l = 1, MyU = 1, Lx = 20, Kx = 1, rX = 4 gives 1 * 20 * 1 *
                            ' 12 / 4 = 60, which is dropped for KLR_MAX = 50. A zero radius with a
                            ' positive length gives an infinite ratio, which also drops the row.
                            Dim KL_rX = tFT * BM_Check.Lx * BM_Check.Kx * pf / tSteelBeam.rX
                            Dim KL_rY = tFT * BM_Check.Ly * BM_Check.Ky * pf / tSteelBeam.rY
                            If KL_rX > KLR_MAX Then IncludeB = False
                            If KL_rY > KLR_MAX Then IncludeB = False

                        End If

                        If IncludeB Then

                            ' Conversion to MyU happens only for rows that passed all earlier
                            ' filters.
                            If MyU <> l Then
                                Dim tcon As UnitConversion = DetermineUnitConvertor(UnitConvert(l - 1), UnitConvert(MyU - 1))
                                ModifyUnits_SteelBeam(tSteelBeam, tcon, False)
                            End If
                            SizeOK = False
                            If DiamSizeLimitsDx Is Nothing Then
                                SizeOK = True
                            Else
                                ' Passes if the D by bf diagonal is below any listed limit; an
                                ' empty list rejects all rows.
                                Dim diam As Double = Math.Sqrt(tSteelBeam.D ^ 2 + tSteelBeam.bf ^ 2)
                                For k = 0 To DiamSizeLimitsDx.Count - 1
                                    If diam < DiamSizeLimitsDx(k) Then

                                        SizeOK = True
                                        Exit For
                                    End If
                                Next
                            End If
                            If SizeOK = True Then

                                ListCount += 1

                                ' The five arrays grow together so each index describes one
                                ' section.
                                ReDim Preserve BM_L(ListCount)
                                ReDim Preserve BM_D(ListCount)
                                ReDim Preserve BM_W(ListCount)
                                ReDim Preserve BM_Sxx(ListCount)
                                ReDim Preserve BM_STD(ListCount)

                                BM_L(ListCount) = tSteelBeam.DES
                                BM_D(ListCount) = tSteelBeam.D
                                BM_W(ListCount) = tSteelBeam.W
                                BM_Sxx(ListCount) = tSteelBeam.Sxx
                                BM_STD(ListCount) = tSteelBeam.Standard

                            End If

                        End If
                    End If

                End If

            Loop

        Catch ex As Exception

        End Try

        ' Runs after both success and a swallowed error so file number 1 is released and the flag
        ' below is cleared.
        Try
            FileClose(DBid)
        Catch ex As Exception

        End Try

        SteelBeamDBfileIsOpen = False

    End Sub
    ''' <summary>
    ''' Appends one label per pipe row to target without clearing it first; rows are split on the
    ''' first character of DIVS, and there is no header skip.
    ''' </summary>
    Public Sub UpdatePipeListFromDB(ByRef DIVS As String, ByRef target As Object, ByRef MyUnitSystem As Integer)

        Dim MyPipe, MYPipezz As String
        Dim mypipeunitsystem As Integer
        Dim mydiv() As String, mystr As String
        Dim DBid As Integer
        Dim HasError As Integer
        Dim DBname As String = ParentDirectory & "TXTdata\PipeDatabase.txt"

        Try

            DBid = 1
            DBname = ParentDirectory

            DBname &= "TXTdata\PipeDatabase.txt"

            Try

                ' If the first open fails, file number 1 is closed and opened once more; a second
                ' failure goes to the message below.
                FileOpen(DBid, DBname, OpenMode.Input)

            Catch ex As Exception

                FileClose(DBid)
                FileOpen(DBid, DBname, OpenMode.Input)
            End Try

            Do Until EOF(DBid)

                MyPipe = LineInput(DBid)

                Smart_DecimalStringReplace(MyPipe, ".")

                ' Columns used: 0 prefix, 1 unit system, 2 size, 3 second dimension, optional 4
                ' note.
                mydiv = MyPipe.Split(CChar(DIVS))

                mystr = mydiv(0)
                MyPipezz = mystr

                mypipeunitsystem = CInt(mydiv(1))

                mystr = mydiv(2)

                MyPipezz = MyPipezz & mystr

                mystr = mydiv(3)
                ' Builds the label as prefix, size, "x", second dimension: fields P, 1, 10, 0.5
                ' give "P10x0.5".
                MyPipezz = MyPipezz & "x" & mystr

                ' The note is appended in parentheses only when the row has exactly five fields
                ' and the note is not empty, e.g. "P10x0.5 (STD)".
                If mydiv.GetUpperBound(0) = 4 Then
                    If CStr(mydiv(4)) <> "" Then MyPipezz = MyPipezz & " (" & mydiv(4) & ")"
                End If

                ' MyUnitSystem 0 lists every pipe; otherwise only pipes of the same system are
                ' listed.
                If MyUnitSystem = 0 Or MyUnitSystem = mypipeunitsystem Then

                    target.Items.Add(MyPipezz)

                End If

                ' Unit system 3 also lists system 2 pipes; a system 2 caller is not matched here,
                ' so no label is added twice.
                If (mypipeunitsystem = 2 And MyUnitSystem = 3) Then

                    target.Items.Add(MyPipezz)

                End If

            Loop

        Catch ex As Exception

            ' Any error, including a row with fewer than four fields, stops reading at that row;
            ' labels added earlier stay in target.
            If HasError = 0 Then MsgBox("Steel Database file Databasev3_MOD.txt not found." & DBname)

        Finally

            FileClose(DBid)

        End Try

    End Sub

    ''' <summary>
    ''' Clears myCBX and adds the name in column 0 of each data row whose standard in column 1
    ''' matches.
    ''' </summary>
    Public Sub UpdateHSSsecitonListFromDB(ByRef myCBX As System.Windows.Forms.ComboBox, ByRef MyUnitSystem As Integer, ByRef MyStandard1 As Integer)

        ' Any error jumps to L0, so a bad row ends the listing with the names added so far and the
        ' file is still closed.
        On Error GoTo L0

        Dim DBpath As String = ParentDirectory & "TXTdata\HSS-SECTION-DATA-NEW.txt"
        ' Standards above 4 are capped at 4: a request for 6 lists standard 4 sections; 0 lists
        ' every row.
        Dim myStandard As Integer = Math.Min(MyStandard1, 4)
        Dim mystringx As String, DBfileID As Integer
        DBfileID = 103
        myCBX.Items.Clear()
        Dim LineCount As Integer = -1
        FileOpen(DBfileID, DBpath, OpenMode.Input)

        Do Until EOF(DBfileID)
            mystringx = LineInput(DBfileID)

            LineCount += 1

            ' LineCount is 0 for the first line, so the first two lines are skipped as headers.
            If LineCount > 1 Then
                Dim rLine() As String = Split(mystringx, Chr(9))

                If Not rLine(0) Is Nothing Then

                    Dim stand As Integer = CInt(rLine(1))
                    If myStandard = 0 Or stand = myStandard Then
                        myCBX.Items.Add(rLine(0))
                    End If
                End If

            End If
        Loop
L0:

        FileClose(DBfileID)

    End Sub

End Module
End Namespace
