' Keeps the redesign limits of each design section in a DEEP_Redesign object, and drives the
' redesign of that section's supports, walls and wall shear reinforcement.
' Reset_RedesignParameters fills the limits with defaults for the unit system, and
' ModifyUnits_RedesignParameters rescales them. RedesignToString and StringToRedesign write and
' read them as delimited text, while WriteToXML and ReadXML do the same as XML.
' Redesign_DesignSection_All runs the whole pass: unique supports through RedesignSupport, then
' tieback geometry, then the left and right walls, then shear reinforcement, and finally it pushes
' materials to every section and clears calculated results. The text writer and reader must keep
' the same field order, delimiters and version gates.
Imports System.Xml

Namespace DEEPEX2014
''' <summary>
''' Every member is at module level, so callers use it unqualified. The routines share the
''' DEEP_Redesign object that each design section holds as DEEP_RED, together with the global Rebars
''' table.
''' </summary>
Public Module MOD_Redesign


    ''' <summary>
    ''' Overwrites R with the default limits for MyI.UnitSystem. A value of 1 takes "#n" bar names.
    ''' A value of 2 takes "D" bar names. Any value above 2 takes the case-2 numbers scaled by
    ''' ConvLD/100; for example, ConvLD = 50 gives STR_DPmax = 90*50/100 = 45. A unit system of 0 or
    ''' below matches no case, so only the two toe factors at the end are written. RedesignSupport
    ''' calls this when STR_DPmax or STR_DPmin is zero.
    ''' </summary>
    Public Sub Reset_RedesignParameters(ByRef R As DEEP_Redesign, ByVal MyI As ProjectInformation)
        Select Case MyI.UnitSystem
            Case 1
                R.STR_KeepSame = False
                R.STR_Dplus = 1.5
                R.STR_Dminus = 1.5
                R.STR_DPmax = 48
                R.STR_DPmin = 12
                R.STR_DPs = 2
                R.STR_Tpmax = 1.5
                R.STR_Tpmin = 0.375
                R.STR_TP_DT = 0.125
                R.SLB_Dmax = 30
                R.SLB_DSslab = 2
                R.SLB_DS = 1
                R.SLB_Increase = True
                R.SLB_Smax = 12
                R.SLB_Smin = 4
                R.TB_Lmax = 50
                R.TB_Lmin = 10
                R.TB_DL = 5
                R.TB_DX = 1
                R.TB_DL = 5
                R.WL_SLW_Increase = False
                R.WL_SLW_Dmax = 60
                R.WL_SLW_DT = 6
                R.WL_SP_Dminus = 1.5
                R.WL_SP_Dplus = 1.5
                R.WL_SP_KeepWithinLimits = False
                R.Toe_DL = 1.0#
                ' Bar limits are looked up by designation in the shared Rebars table, so those
                ' designations must exist in the table loaded for this unit system.
                R.WL_MinBar = RebarFrom(Rebars, "#6")
                R.WL_MaxBar = RebarFrom(Rebars, "#11")
                R.SLB_MinBar = RebarFrom(Rebars, "#4")
                R.SLB_MaxBar = RebarFrom(Rebars, "#11")
            Case 2
                R.STR_KeepSame = False
                R.STR_Dplus = 4
                R.STR_Dminus = 4
                R.STR_DPmax = 90
                R.STR_DPmin = 20
                R.STR_DPs = 2
                R.STR_Tpmax = 4
                R.STR_Tpmin = 1
                R.STR_TP_DT = 0.25
                R.SLB_Dmax = 60
                R.SLB_DSslab = 2
                R.SLB_DS = 1.0#
                R.SLB_Increase = True
                R.SLB_Smax = 30
                R.SLB_Smin = 10
                R.TB_Lmax = 18
                R.TB_Lmin = 4
                R.TB_DL = 0.5
                R.TB_DX = 0.25
                ' Toe_DL is assigned twice in this case. The later assignment of 0.5 is the value
                ' that remains.
                R.Toe_DL = 1.0#
                R.WL_SLW_Increase = False
                R.WL_SLW_Dmax = 150
                R.WL_SLW_DT = 10
                R.WL_SP_Dminus = 5
                R.WL_SP_Dplus = 5
                R.WL_SP_KeepWithinLimits = False
                R.Toe_DL = 0.5
                R.WL_MinBar = RebarFrom(Rebars, "D10")
                R.WL_MaxBar = RebarFrom(Rebars, "D28")
                R.SLB_MinBar = RebarFrom(Rebars, "D10")
                R.SLB_MaxBar = RebarFrom(Rebars, "D20")
            ' Only the STR_, SLB_ and WL_SP_ dimensions are scaled by ConvLD/100 here. The TB_
            ' lengths, Toe_DL and WL_SLW_ values keep the fixed case-2 numbers.
            Case Is > 2
                R.STR_KeepSame = False
                R.STR_Dplus = 4 * MyI.ConvLD / 100
                R.STR_Dminus = 4 * MyI.ConvLD / 100
                R.STR_DPmax = 90 * MyI.ConvLD / 100
                R.STR_DPmin = 20 * MyI.ConvLD / 100
                R.STR_DPs = 2 * MyI.ConvLD / 100
                R.STR_Tpmax = 4 * MyI.ConvLD / 100
                R.STR_Tpmin = 1 * MyI.ConvLD / 100
                R.STR_TP_DT = 0.25 * MyI.ConvLD / 100
                R.SLB_Dmax = 60 * MyI.ConvLD / 100
                R.SLB_DSslab = 2 * MyI.ConvLD / 100
                R.SLB_DS = 1.0# * MyI.ConvLD / 100
                R.SLB_Increase = True
                R.SLB_Smax = 30 * MyI.ConvLD / 100
                R.SLB_Smin = 10 * MyI.ConvLD / 100
                R.TB_Lmax = 18
                R.TB_Lmin = 4
                R.TB_DL = 0.5
                R.TB_DX = 0.25
                R.Toe_DL = 0.5
                R.WL_SLW_Increase = False
                R.WL_SLW_Dmax = 150
                R.WL_SLW_DT = 10
                R.WL_SP_Dminus = 5 * MyI.ConvLD / 100
                R.WL_SP_Dplus = 5 * MyI.ConvLD / 100
                R.WL_SP_KeepWithinLimits = False
                R.Toe_DL = 0.5
                R.WL_MinBar = RebarFrom(Rebars, "D10")
                R.WL_MaxBar = RebarFrom(Rebars, "D28")
                R.SLB_MinBar = RebarFrom(Rebars, "D10")
                R.SLB_MaxBar = RebarFrom(Rebars, "D20")
        End Select

        ' These two toe factors are set for every unit system, including values that match no case
        ' above.
        R.Toe_FS = 1.4
        R.Toe_FS_Cantilever = 1.5
    End Sub

    ''' <summary>
    ''' Rescales every dimensional limit in place by the factors in U. Section sizes, spacings,
    ''' plate limits and bar diameters are multiplied by U.Dx. The TB_ lengths (apart from TB_DX)
    ''' and Toe_DL are multiplied by U.L. Bar areas are multiplied by U.Dx squared. For example,
    ''' with Dx = 2 a bar with D = 0.5 and Ast = 0.2 becomes D = 1.0 and Ast = 0.8. Booleans and
    ''' DoROund are not touched. Each call multiplies again, so run it once per unit change.
    ''' </summary>
    Public Sub ModifyUnits_RedesignParameters(ByRef R As DEEP_Redesign, ByRef U As UnitConversion, ByRef DoROund As Boolean)
        R.STR_Dplus *= U.Dx
        R.STR_Dminus *= U.Dx
        R.STR_DPmax *= U.Dx
        R.STR_DPmin *= U.Dx
        R.STR_DPs *= U.Dx
        R.STR_Tpmax *= U.Dx
        R.STR_Tpmin *= U.Dx
        R.STR_TP_DT *= U.Dx
        R.SLB_Dmax *= U.Dx
        R.SLB_DSslab *= U.Dx
        R.SLB_DS *= U.Dx
        R.SLB_Smax *= U.Dx
        R.SLB_Smin *= U.Dx
        R.SLB_MaxBar.D *= U.Dx
        ' Ast is an area, so it scales with the square of the length factor. Scaling it by Dx
        ' alone would leave the bar areas out of step with their diameters.
        R.SLB_MaxBar.Ast *= (U.Dx ^ 2.0#)
        R.SLB_MinBar.D *= U.Dx
        R.SLB_MinBar.Ast *= (U.Dx ^ 2.0#)
        R.TB_Lmax *= U.L
        R.TB_Lmin *= U.L
        R.TB_DL *= U.L
        ' TB_DX follows the section-dimension factor Dx, unlike the other TB_ values, which follow
        ' U.L.
        R.TB_DX *= U.Dx
        R.WL_SLW_Dmax *= U.Dx
        R.WL_SLW_DT *= U.Dx
        R.WL_MaxBar.D *= U.Dx
        R.WL_MaxBar.Ast *= U.Dx ^ 2
        R.WL_MinBar.D *= U.Dx
        R.WL_MinBar.Ast *= U.Dx ^ 2
        R.WL_SP_Dplus *= U.Dx
        R.WL_SP_Dminus *= U.Dx
        R.Toe_DL *= U.L
    End Sub

    ''' <summary>
    ''' Appends R to e as text, with values joined by DIVS and lines ended by vbCrLf. Eight lines
    ''' are always written. The STR_ line is split over two statements but carries nine values with
    ''' no break between STR_TP_DT and STR_Tpmax. Four rebar records follow only when MyVER &gt;=
    ''' 8.185. Toe_FS_Cantilever follows only when MyVER &gt;= 12.31. StringToRedesign reads the
    ''' same order, so both methods must change together.
    ''' </summary>
    Public Sub RedesignToString(ByRef e As String, ByRef R As DEEP_Redesign, ByRef DIVS As String, ByRef MyVER As Double, ByRef MyI As ProjectInformation)
        e += CStr(R.SLB_Dmax) & DIVS & CStr(R.SLB_DS) & DIVS & CStr(R.SLB_DSslab) & DIVS & CStr(R.SLB_Increase) & DIVS & CStr(R.SLB_Smax) & DIVS & CStr(R.SLB_Smin) & vbCrLf
        e += CStr(R.STR_Dminus) & DIVS & CStr(R.STR_Dplus) & DIVS & CStr(R.STR_DPmax) & DIVS & CStr(R.STR_DPmin) & DIVS & CStr(R.STR_DPs) & DIVS & CStr(R.STR_KeepSame) & DIVS & CStr(R.STR_TP_DT) & DIVS
        e += CStr(R.STR_Tpmax) & DIVS & CStr(R.STR_Tpmin) & vbCrLf
        e += CStr(R.TB_DL) & DIVS & CStr(R.TB_DX) & DIVS & CStr(R.TB_Lmax) & DIVS & CStr(R.TB_Lmin) & vbCrLf
        ' Toe_FS_Cantilever is not on this line; it is written only at the end, behind the 12.31
        ' gate.
        e += CStr(R.Toe_DL) & DIVS & CStr(R.Toe_FS) & DIVS & CStr(R.Use_Toe_FS) & vbCrLf
        e += CStr(R.WL_SH_KeepSameMan) & vbCrLf
        e += CStr(R.WL_SLW_Dmax) & DIVS & CStr(R.WL_SLW_DT) & DIVS & CStr(R.WL_SLW_Increase) & vbCrLf
        e += CStr(R.WL_SP_Dminus) & DIVS & CStr(R.WL_SP_Dplus) & DIVS & CStr(R.WL_SP_KeepWithinLimits) & vbCrLf

        If MyVER >= 8.185 Then
            ' The bar order here (WL max, WL min, SLB max, SLB min) is the order StringToRedesign
            ' reads back.
            e += RebarToString(R.WL_MaxBar, DIVS)

            e += RebarToString(R.WL_MinBar, DIVS)
            e += RebarToString(R.SLB_MaxBar, DIVS)
            e += RebarToString(R.SLB_MinBar, DIVS)


        Else
            ' For versions before 8.185 no bars are written. Instead R's four bar limits are
            ' replaced with defaults chosen by unit system, so this method also changes R.
            If MyI.UnitSystem > 1 Then
                R.WL_MinBar = RebarFrom(Rebars, "D10")
                R.WL_MaxBar = RebarFrom(Rebars, "D28")
                R.SLB_MinBar = RebarFrom(Rebars, "D6")
                R.SLB_MaxBar = RebarFrom(Rebars, "D11")
            Else
                R.WL_MinBar = RebarFrom(Rebars, "#6")
                R.WL_MaxBar = RebarFrom(Rebars, "#11")
                R.SLB_MinBar = RebarFrom(Rebars, "#4")
                R.SLB_MaxBar = RebarFrom(Rebars, "#11")
            End If

        End If

        ' The cantilever factor is written last and on its own line. The reader takes it up to the
        ' next carriage return.
        If MyVER >= 12.31 Then
            e += CStr(R.Toe_FS_Cantilever) & vbCrLf
        End If


    End Sub

    ''' <summary>
    ''' Parses a DEEP_Redesign from e, starting at character nST, and returns the cursor position
    ''' after the fields it consumed. Each value is read up to the next DIVS, or up to vbCrLf for
    ''' the last value of a line. The cursor then moves by the text length plus 1 for DIVS or plus 2
    ''' for vbCrLf. For example, "4|" at position 10 gives 4 and moves the cursor to 12. DIVS must
    ''' therefore be one character long. The field order mirrors RedesignToString.
    ''' </summary>
    Public Function StringToRedesign(ByRef e As String, ByRef nST As Integer, ByRef R As DEEP_Redesign, ByRef DIVS As String, ByRef MyVER As Double, ByRef MyI As ProjectInformation) As Integer


        Dim E1 As String
        Dim iST As Integer = nST
        With R
            ' The first four fields move the cursor by the length of the raw text that was read.
            E1 = GetTextToChar(e, iST, e.Length - 1, DIVS, True) : .SLB_Dmax = CDbl(E1) : iST += E1.Length + 1
            E1 = GetTextToChar(e, iST, e.Length - 1, DIVS, True) : .SLB_DS = CDbl(E1) : iST += E1.Length + 1
            E1 = GetTextToChar(e, iST, e.Length - 1, DIVS, True) : .SLB_DSslab = CDbl(E1) : iST += E1.Length + 1
            E1 = GetTextToChar(e, iST, e.Length - 1, DIVS, True) : .SLB_Increase = CBool(E1) : iST += E1.Length + 1
            ' From here on, the cursor moves by the length of the parsed value's ToString rather
            ' than the raw text. The stored text must therefore print exactly as the value reads
            ' back; "30" works, but "30.0" would leave the cursor two characters short.
            .SLB_Smax = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .SLB_Smax.ToString : iST += E1.Length + 1
            ' This is the last value on the SLB_ line, so it is read up to vbCrLf and the cursor
            ' skips the two line-break characters.
            .SLB_Smin = CDbl(GetTextToChar(e, iST, e.Length - 1, vbCrLf, True)) : E1 = .SLB_Smin.ToString : iST += E1.Length + 2
            .STR_Dminus = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .STR_Dminus.ToString : iST += E1.Length + 1
            .STR_Dplus = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .STR_Dplus.ToString : iST += E1.Length + 1
            .STR_DPmax = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .STR_DPmax.ToString : iST += E1.Length + 1
            .STR_DPmin = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .STR_DPmin.ToString : iST += E1.Length + 1
            .STR_DPs = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .STR_DPs.ToString : iST += E1.Length + 1
            .STR_KeepSame = CBool(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .STR_KeepSame.ToString : iST += E1.Length + 1
            .STR_TP_DT = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .STR_TP_DT.ToString : iST += E1.Length + 1
            .STR_Tpmax = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .STR_Tpmax.ToString : iST += E1.Length + 1
            .STR_Tpmin = CDbl(GetTextToChar(e, iST, e.Length - 1, vbCrLf, True)) : E1 = .STR_Tpmin.ToString : iST += E1.Length + 2
            .TB_DL = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .TB_DL.ToString : iST += E1.Length + 1
            .TB_DX = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .TB_DX.ToString : iST += E1.Length + 1
            .TB_Lmax = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .TB_Lmax.ToString : iST += E1.Length + 1
            .TB_Lmin = CDbl(GetTextToChar(e, iST, e.Length - 1, vbCrLf, True)) : E1 = .TB_Lmin.ToString : iST += E1.Length + 2
            .Toe_DL = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .Toe_DL.ToString : iST += E1.Length + 1
            .Toe_FS = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .Toe_FS.ToString : iST += E1.Length + 1
            ' Use_Toe_FS closes the toe line, matching the three values RedesignToString writes
            ' there.
            .Use_Toe_FS = CBool(GetTextToChar(e, iST, e.Length - 1, vbCrLf, True)) : E1 = .Use_Toe_FS.ToString : iST += E1.Length + 2
            ' WL_SH_KeepSameMan is on a line by itself.
            .WL_SH_KeepSameMan = CBool(GetTextToChar(e, iST, e.Length - 1, vbCrLf, True)) : E1 = .WL_SH_KeepSameMan.ToString : iST += E1.Length + 2
            .WL_SLW_Dmax = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .WL_SLW_Dmax.ToString : iST += E1.Length + 1
            .WL_SLW_DT = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .WL_SLW_DT.ToString : iST += E1.Length + 1
            .WL_SLW_Increase = CBool(GetTextToChar(e, iST, e.Length - 1, vbCrLf, True)) : E1 = .WL_SLW_Increase.ToString : iST += E1.Length + 2
            .WL_SP_Dminus = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .WL_SP_Dminus.ToString : iST += E1.Length + 1
            .WL_SP_Dplus = CDbl(GetTextToChar(e, iST, e.Length - 1, DIVS, True)) : E1 = .WL_SP_Dplus.ToString : iST += E1.Length + 1
            .WL_SP_KeepWithinLimits = CBool(GetTextToChar(e, iST, e.Length - 1, vbCrLf, True)) : E1 = .WL_SP_KeepWithinLimits.ToString : iST += E1.Length + 2
            ' The four bar records are handed the same cursor in the writer's order. Files older
            ' than 8.185 carry no bars, so defaults are used instead.
            If MyVER >= 8.185 Then
                RebarFromString(e, .WL_MaxBar, DIVS, iST)
                RebarFromString(e, .WL_MinBar, DIVS, iST)
                RebarFromString(e, .SLB_MaxBar, DIVS, iST)
                RebarFromString(e, .SLB_MinBar, DIVS, iST)


            Else
                ' The unit-system test here (= 1 against everything else) and some designations
                ' differ from the fallback in RedesignToString. A file read and one written
                ' through the old-version path may therefore end with different bar limits.
                If MyI.UnitSystem = 1 Then
                    .WL_MinBar = RebarFrom(Rebars, "#6")
                    .WL_MaxBar = RebarFrom(Rebars, "#11")
                    .SLB_MinBar = RebarFrom(Rebars, "#4")
                    .SLB_MaxBar = RebarFrom(Rebars, "#11")

                Else
                    .WL_MinBar = RebarFrom(Rebars, "D14")
                    .WL_MaxBar = RebarFrom(Rebars, "D28")
                    .SLB_MinBar = RebarFrom(Rebars, "D10")
                    .SLB_MaxBar = RebarFrom(Rebars, "D20")

                End If

            End If
            ' Old files have no cantilever factor, so it starts as Toe_FS with a floor of 1.2.
            ' Toe_FS = 1.1 gives 1.2, and Toe_FS = 1.4 gives 1.4. From version 12.31 the stored
            ' value replaces it.
            .Toe_FS_Cantilever = .Toe_FS
            If .Toe_FS_Cantilever <= 1.2 Then .Toe_FS_Cantilever = 1.2
            ' The final read looks for a carriage return only and does not move iST.
            If MyVER >= 12.31 Then .Toe_FS_Cantilever = CDbl(GetTextToCharNew(e, iST, ControlChars.Cr))
        End With
        Return iST

    End Function

    ''' <summary>
    ''' Redesigns support iSP of design section DS(nDES), choosing the routine by the support's Type
    ''' code. Types 0 to 3 ask for confirmation when OptAskToContinueB is set; otherwise they
    ''' proceed as if Yes were answered. Types 4 and 5 only report that they cannot be redesigned.
    ''' Type 6 hands over to WaleSupport. The reset below acts on DS(nDES), but the strut and slab
    ''' calls read P3.DesignSections(nDES). These are the same entry when the caller passes
    ''' P3.DesignSections as DS, as Redesign_All_Supports does.
    ''' </summary>
    Public Sub RedesignSupport(ByRef DS As DesignSection(), ByRef nDES As Integer, ByRef iSP As Integer, ByRef AskForWarningsB As Boolean, ByRef ECHO As String, ByRef OptAskToContinueB As Boolean, ByRef P3 As Project3D_Deep, AutomaticallySelect As Boolean)
        Dim ans As Integer
        Dim MyMessage As String = ""
        Dim MyEcho As String
        Dim JJ As Integer
        Dim IsFound As Boolean
        Dim SectionNAME As String = ""
        Dim nElement As Integer

        Dim MySupportType As Integer
        Dim FailedSupports() As Integer
        Dim FailedWalls() As Integer
        Dim VersionRepDir As String
        Dim VersionQCheckFile As String

        MySupportType = DS(nDES).Supports(iSP).Type
        JJ = iSP

        ' A zero STR_DPmax or STR_DPmin is treated as a section whose limits were never filled, so
        ' the unit-system defaults are loaded before any routine reads them.
        If DS(nDES).DEEP_RED.STR_DPmax = 0 Or DS(nDES).DEEP_RED.STR_DPmin = 0 Then
            Call Reset_RedesignParameters(DS(nDES).DEEP_RED, DS(nDES).MyInfo)
        End If

        Select Case MySupportType
            Case 0 'tieback
                MyMessage = "This action will redesign support " & iSP & vbCrLf & "The old support properties will be replaced" & vbCrLf & "Do you want to proceed?"
                ' With prompting off, ans is forced to vbYes, so batch callers run the redesign
                ' without any dialog.
                If OptAskToContinueB Then
                    ans = MsgBox(MyMessage, vbYesNo, MyProgName & ": WARNING")
                Else
                    ans = vbYes
                End If


                If ans = vbYes Then

                    ' The tieback routine writes its own report into MyEcho. That report is shown
                    ' only when prompting is on, but it is always appended to ECHO at the end.
                    Call Redesign_TiebackSupportBase(iSP, nDES, P3.Tiebacks, DS(nDES).Staging(0).MyWall, DS(nDES).Staging(0).Water, P3.Borings(DS(nDES).BoringIndex), DS(nDES).MyInfo, FailedSupports, FailedWalls, P3.Soils, MOD_SoilCodes.UserSoilCodes(0), DS, MyEcho, P3)
                    If MyEcho <> "" Then
                        If OptAskToContinueB Then
                            MsgBox(MyEcho, MsgBoxStyle.OkOnly, MyProgName & ":  Optimization results")
                        End If
                    End If
                End If
            Case 1 'strut
                MyMessage = "This action will redesign support " & JJ & vbCrLf & "The old support properties will be replaced" & vbCrLf & "Do you want to proceed?"
                If OptAskToContinueB Then
                    ans = MsgBox(MyMessage, vbYesNo, MyProgName & ": WARNING")
                Else
                    ans = vbYes
                End If
                ' The current section name is read before the redesign because
                ' Redesign_StrutSupports replaces the strut's section. The old name is needed for
                ' the report. For concrete struts (type 1) SectionNAME stays empty.
                nElement = DS(nDES).Supports(iSP).Index
                Select Case DS(nDES).Supports(iSP).StrutSectionType
                    Case 0 'steel
                        SectionNAME = P3.Struts(nElement).BM.Section
                    Case 1 'concrete
                    Case 2 'timber
                        SectionNAME = P3.TimberStrutSections(nElement).Name
                End Select

                If ans = vbYes Then
                    ' STR_KeepSame is passed in both of these argument positions. The depth and
                    ' plate limits all come from the section's DEEP_RED.
                    IsFound = Redesign_StrutSupports(JJ, P3.DesignSections(nDES).Supports, P3.Struts, MyMessage, SteelCodes(P3.DesignSections(nDES).MySupportSteelCodeALL), P3.DesignSections(nDES).DEEP_RED.STR_KeepSame, P3.DesignSections(nDES).DEEP_RED.STR_KeepSame, _
                                                    P3.DesignSections(nDES).DEEP_RED.STR_Dplus, P3.DesignSections(nDES).DEEP_RED.STR_Dminus, P3.DesignSections(nDES).DEEP_RED.STR_DPmin, P3.DesignSections(nDES).DEEP_RED.STR_DPmax, _
                                                    P3.DesignSections(nDES).DEEP_RED.STR_DPs, P3.DesignSections(nDES).DEEP_RED.STR_Tpmin, P3.DesignSections(nDES).DEEP_RED.STR_Tpmax, P3.DesignSections(nDES).DEEP_RED.STR_TP_DT, P3.DesignSections(nDES).MyInfo, P3.DesignSections, nDES, P3, AutomaticallySelect)

                    If Not IsFound Then
                        MyMessage = "Solver failed to optimize section-strut support " & JJ & vbCrLf
                        MyMessage += "Try changing support data manually" & vbCrLf
                        If OptAskToContinueB Then
                            MsgBox(MyMessage, MsgBoxStyle.OkOnly, MyProgName & ": WARNING")
                        End If
                    Else
                        MyMessage = "Solver optimized section for strut support " & JJ & vbCrLf
                        MyMessage += "Old section was: " & SectionNAME & vbCrLf
                        ' This is read after the redesign, so it shows the section now held by the
                        ' strut that the support points to.
                        MyMessage += "New section is: " & P3.Struts(P3.DesignSections(nDES).Supports(iSP).Index).BM.Section & vbCrLf
                        MyMessage += "Supports with same section have been updated."
                        If OptAskToContinueB Then
                            MsgBox(MyMessage, MsgBoxStyle.OkOnly, MyProgName & ": Steel Section Optimization")
                        End If
                    End If

                    ' When the user answers No, MyEcho is never assigned. An unassigned String
                    ' compares equal to "" in VB, so nothing is appended to ECHO.
                    MyEcho = MyMessage
                Else

                End If
            Case 2 'raker
                MyMessage = "This action will redesign support " & JJ & vbCrLf & "The old support properties will be replaced" & vbCrLf & "Do you want to proceed?"
                If OptAskToContinueB Then
                    ans = MsgBox(MyMessage, vbYesNo, MyProgName & ": WARNING")
                Else
                    ans = vbYes
                End If
                nElement = DS(nDES).Supports(iSP).Index
                Select Case DS(nDES).Supports(iSP).StrutSectionType
                    Case 0 'steel
                        SectionNAME = P3.Struts(nElement).BM.Section
                    Case 1 'concrete
                    Case 2 'timber
                        SectionNAME = P3.TimberStrutSections(nElement).Name
                End Select
                If ans = vbYes Then
                    IsFound = Redesign_StrutSupports(JJ, P3.DesignSections(nDES).Supports, P3.Struts, MyMessage, SteelCodes(P3.DesignSections(nDES).MySupportSteelCodeALL), P3.DesignSections(nDES).DEEP_RED.STR_KeepSame, P3.DesignSections(nDES).DEEP_RED.STR_KeepSame, _
                                                    P3.DesignSections(nDES).DEEP_RED.STR_Dplus, P3.DesignSections(nDES).DEEP_RED.STR_Dminus, P3.DesignSections(nDES).DEEP_RED.STR_DPmin, P3.DesignSections(nDES).DEEP_RED.STR_DPmax, _
                                                    P3.DesignSections(nDES).DEEP_RED.STR_DPs, P3.DesignSections(nDES).DEEP_RED.STR_Tpmin, P3.DesignSections(nDES).DEEP_RED.STR_Tpmax, P3.DesignSections(nDES).DEEP_RED.STR_TP_DT, P3.DesignSections(nDES).MyInfo, P3.DesignSections, nDES, P3, AutomaticallySelect)

                    If Not IsFound Then
                        MyMessage = "Solver failed to optimize section-strut support " & JJ & vbCrLf
                        MyMessage += "Try changing support data manually" & vbCrLf
                        If OptAskToContinueB Then
                            MsgBox(MyMessage, MsgBoxStyle.OkOnly, MyProgName & ": WARNING")
                        End If
                    Else
                        MyMessage = "Solver optimized section for raker support " & JJ & vbCrLf
                        MyMessage += "Old section was: " & SectionNAME & vbCrLf
                        ' The raker report indexes the support by JJ, which equals iSP, so it
                        ' reads the same support that was redesigned.
                        MyMessage += "New section is: " & P3.Struts(P3.DesignSections(nDES).Supports(JJ).Index).BM.Section & vbCrLf
                        MyMessage += "Supports with same section have been updated."
                        If OptAskToContinueB Then
                            MsgBox(MyMessage, MsgBoxStyle.OkOnly, MyProgName & ": Steel Section Optimization")
                        End If
                    End If
                    MyEcho = MyMessage
                Else

                End If
            Case 3 'slab
                MyMessage = "This action will redesign support " & JJ & vbCrLf & "The old support properties will be replaced" & vbCrLf & "Do you want to proceed?"
                If OptAskToContinueB Then
                    ans = MsgBox(MyMessage, vbYesNo, MyProgName & ": WARNING")
                Else
                    ans = vbYes
                End If

                If ans = vbYes Then
                    ' Errors from the slab routine are caught here. When prompting is off they are
                    ' dropped silently, and MyEcho stays empty for this support.
                    Try
                        Dim tmpRes As New Support_New
                        Dim MyConcCodeIndex As Integer = DS(nDES).ConcCodeIndex
                        IsFound = tmpRes.Redesign_SlabSupport(P3.DesignSections(nDES).Supports(JJ), P3.Slabs, MyMessage, ConcreteCodes(P3.DesignSections(nDES).ConcCodeIndex), P3.DesignSections(nDES).ConcCodeIndex, P3.DesignSections(nDES).ProjectInfo.UnitSystem, P3.DesignSections, iSP, nDES, VersionQCheckFile, VersionRepDir, P3)

                        If Not IsFound Then
                            MyMessage = "Solver failed to optimize concrete slab support " & JJ & vbCrLf
                            MyMessage += "Try changing support data manually" & vbCrLf
                            If OptAskToContinueB Then
                                MsgBox(MyMessage, MsgBoxStyle.OkOnly, MyProgName & ": WARNING")
                            End If
                        Else
                            ' On success, the slab routine's own message is kept and placed under
                            ' this heading.
                            MyMessage = "Solver optimized slab section for support " & JJ & vbCrLf & MyMessage
                            If OptAskToContinueB Then
                                MsgBox(MyMessage, MsgBoxStyle.OkOnly, MyProgName & ": Slab Section Optimization")
                            End If

                        End If
                        MyEcho = MyMessage
                    Catch ex As Exception
                        If OptAskToContinueB Then
                            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": CONCRETE REDESIGN ERROR")
                        End If
                    End Try
                Else

                End If

            ' Fixed supports (type 4) and spring supports (type 5) are not changed. Only the
            ' message goes to ECHO.
            Case 4 'fix
                MyMessage = "Fixed supports can not be redesigned " & JJ & vbCrLf
                If OptAskToContinueB Then
                    MsgBox(MyMessage, MsgBoxStyle.OkOnly, MyProgName & ": MESSAGE ")
                End If
                MyEcho = MyMessage
            Case 5 'spring
                MyMessage = "Spring supports can not be redesigned " & JJ & vbCrLf
                If OptAskToContinueB Then
                    MsgBox(MyMessage, MsgBoxStyle.OkOnly, MyProgName & ": MESSAGE")
                End If
                MyEcho = MyMessage
            Case 6 'WALE
                MyMessage = "Waler support optimization"
                ' The wale optimizer receives the whole section array and the support index. ECHO
                ' gets a fixed title whatever the optimizer does.
                Dim Myobj = New WaleSupport
                Myobj.OptimizeWalerSupport(DS, nDES, JJ, P3)
                MyEcho = MyMessage
        End Select


        If MyEcho <> "" Then
            ECHO += MyEcho
        End If
    End Sub

    ''' <summary>
    ''' Does the same dispatch as RedesignSupport for one design section, using caller-supplied
    ''' tieback and strut arrays instead of P3.Tiebacks and P3.Struts. The tieback, slab and wale
    ''' routines still receive P3.DesignSections together with nDES. DS should therefore be the
    ''' entry at nDES, or those routines will work on a different section from the one this method
    ''' reads.
    ''' </summary>
    Public Sub RedesignSupportSingleDS(ByRef DS As DesignSection, ByRef iSP As Integer, ByRef AskForWarningsB As Boolean, ByRef ECHO As String, ByRef OptAskToContinueB As Boolean, ByRef P3 As Project3D_Deep, ByRef MyTiebacks As Tieback(), ByRef MyStruts As Strut(), ByRef nDES As Integer, AutomaticallySelect As Boolean)
        Dim ans As Integer
        Dim MyMessage As String = ""
        Dim MyEcho As String
        Dim JJ As Integer
        Dim IsFound As Boolean
        Dim SectionNAME As String = ""
        Dim nElement As Integer

        Dim MySupportType As Integer
        Dim FailedSupports() As Integer
        Dim FailedWalls() As Integer
        Dim VersionRepDir As String
        Dim VersionQCheckFile As String

        MySupportType = DS.Supports(iSP).Type
        JJ = iSP

        ' As in RedesignSupport, zero depth limits trigger a reset to the unit-system defaults
        ' before redesign.
        If DS.DEEP_RED.STR_DPmax = 0 Or DS.DEEP_RED.STR_DPmin = 0 Then
            Call Reset_RedesignParameters(DS.DEEP_RED, DS.MyInfo)
        End If

        Select Case MySupportType
            Case 0 'tieback
                MyMessage = "This action will redesign support " & iSP & vbCrLf & "The old support properties will be replaced" & vbCrLf & "Do you want to proceed?"
                If OptAskToContinueB Then
                    ans = MsgBox(MyMessage, vbYesNo, MyProgName & ": WARNING")
                Else
                    ans = vbYes
                End If


                If ans = vbYes Then
                    Dim WallIdx As Integer
                    WallIdx = DS.Supports(iSP).WallIndex
                    ' MyTiebacks is passed where RedesignSupport passes P3.Tiebacks, so the
                    ' results land in the caller's array.
                    Call Redesign_TiebackSupportBase(iSP, nDES, MyTiebacks, DS.Staging(0).MyWall, DS.Staging(0).Water, P3.Borings(DS.BoringIndex), DS.MyInfo, FailedSupports, FailedWalls, P3.Soils, MOD_SoilCodes.UserSoilCodes(0), P3.DesignSections, MyEcho, P3)
                    If MyEcho <> "" Then
                        If OptAskToContinueB Then
                            MsgBox(MyEcho, MsgBoxStyle.OkOnly, MyProgName & ":  Optimization results")
                        End If
                    End If
                End If
            Case 1 'strut
                MyMessage = "This action will redesign support " & JJ & vbCrLf & "The old support properties will be replaced" & vbCrLf & "Do you want to proceed?"
                If OptAskToContinueB Then
                    ans = MsgBox(MyMessage, vbYesNo, MyProgName & ": WARNING")
                Else
                    ans = vbYes
                End If
                nElement = DS.Supports(iSP).Index
                Select Case DS.Supports(iSP).StrutSectionType
                    Case 0 'steel
                        ' Old section names come from MyStruts, the same array that
                        ' Redesign_StrutSupports updates below.
                        SectionNAME = MyStruts(nElement).BM.Section
                    Case 1 'concrete
                    Case 2 'timber
                        SectionNAME = P3.TimberStrutSections(nElement).Name
                End Select

                If ans = vbYes Then
                    IsFound = Redesign_StrutSupports(JJ, DS.Supports, MyStruts, MyMessage, SteelCodes(DS.MySupportSteelCodeALL), DS.DEEP_RED.STR_KeepSame, DS.DEEP_RED.STR_KeepSame, _
                                                    DS.DEEP_RED.STR_Dplus, DS.DEEP_RED.STR_Dminus, DS.DEEP_RED.STR_DPmin, DS.DEEP_RED.STR_DPmax, _
                                                    DS.DEEP_RED.STR_DPs, DS.DEEP_RED.STR_Tpmin, DS.DEEP_RED.STR_Tpmax, DS.DEEP_RED.STR_TP_DT, DS.MyInfo, P3.DesignSections, nDES, P3, AutomaticallySelect)

                    If Not IsFound Then
                        MyMessage = "Solver failed to optimize section-strut support " & JJ & vbCrLf
                        MyMessage += "Try changing support data manually" & vbCrLf
                        If OptAskToContinueB Then
                            MsgBox(MyMessage, MsgBoxStyle.OkOnly, MyProgName & ": WARNING")
                        End If
                    Else
                        MyMessage = "Solver optimized section for strut support " & JJ & vbCrLf
                        MyMessage += "Old section was: " & SectionNAME & vbCrLf
                        MyMessage += "New section is: " & MyStruts(DS.Supports(iSP).Index).BM.Section & vbCrLf
                        MyMessage += "Supports with same section have been updated."
                        If OptAskToContinueB Then
                            MsgBox(MyMessage, MsgBoxStyle.OkOnly, MyProgName & ": Steel Section Optimization")
                        End If
                    End If
                    MyEcho = MyMessage
                Else

                End If
            Case 2 'raker
                MyMessage = "This action will redesign support " & JJ & vbCrLf & "The old support properties will be replaced" & vbCrLf & "Do you want to proceed?"
                If OptAskToContinueB Then
                    ans = MsgBox(MyMessage, vbYesNo, MyProgName & ": WARNING")
                Else
                    ans = vbYes
                End If
                nElement = DS.Supports(iSP).Index
                Select Case DS.Supports(iSP).StrutSectionType
                    Case 0 'steel
                        SectionNAME = MyStruts(nElement).BM.Section
                    Case 1 'concrete
                    Case 2 'timber
                        SectionNAME = P3.TimberStrutSections(nElement).Name
                End Select
                If ans = vbYes Then
                    IsFound = Redesign_StrutSupports(JJ, DS.Supports, MyStruts, MyMessage, SteelCodes(DS.MySupportSteelCodeALL), DS.DEEP_RED.STR_KeepSame, DS.DEEP_RED.STR_KeepSame, _
                                                    DS.DEEP_RED.STR_Dplus, DS.DEEP_RED.STR_Dminus, DS.DEEP_RED.STR_DPmin, DS.DEEP_RED.STR_DPmax, _
                                                    DS.DEEP_RED.STR_DPs, DS.DEEP_RED.STR_Tpmin, DS.DEEP_RED.STR_Tpmax, DS.DEEP_RED.STR_TP_DT, DS.MyInfo, P3.DesignSections, nDES, P3, AutomaticallySelect)

                    If Not IsFound Then
                        MyMessage = "Solver failed to optimize section-strut support " & JJ & vbCrLf
                        MyMessage += "Try changing support data manually" & vbCrLf
                        If OptAskToContinueB Then
                            MsgBox(MyMessage, MsgBoxStyle.OkOnly, MyProgName & ": WARNING")
                        End If
                    Else
                        MyMessage = "Solver optimized section for raker support " & JJ & vbCrLf
                        MyMessage += "Old section was: " & SectionNAME & vbCrLf
                        MyMessage += "New section is: " & MyStruts(DS.Supports(JJ).Index).BM.Section & vbCrLf
                        MyMessage += "Supports with same section have been updated."
                        If OptAskToContinueB Then
                            MsgBox(MyMessage, MsgBoxStyle.OkOnly, MyProgName & ": Steel Section Optimization")
                        End If
                    End If
                    MyEcho = MyMessage
                Else

                End If
            Case 3 'slab
                MyMessage = "This action will redesign support " & JJ & vbCrLf & "The old support properties will be replaced" & vbCrLf & "Do you want to proceed?"
                If OptAskToContinueB Then
                    ans = MsgBox(MyMessage, vbYesNo, MyProgName & ": WARNING")
                Else
                    ans = vbYes
                End If

                If ans = vbYes Then
                    Try
                        Dim tmpRes As New Support_New
                        Dim MyConcCodeIndex As Integer = DS.ConcCodeIndex
                        ' The slab redesign runs on DS.Supports(JJ) but gets P3.Slabs and
                        ' P3.DesignSections for the wider project data.
                        IsFound = tmpRes.Redesign_SlabSupport(DS.Supports(JJ), P3.Slabs, MyMessage, ConcreteCodes(DS.ConcCodeIndex), DS.ConcCodeIndex, DS.ProjectInfo.UnitSystem, P3.DesignSections, iSP, nDES, VersionQCheckFile, VersionRepDir, P3)
                        If Not IsFound Then
                            MyMessage = "Solver failed to optimize concrete slab support " & JJ & vbCrLf
                            MyMessage += "Try changing support data manually" & vbCrLf
                            If OptAskToContinueB Then
                                MsgBox(MyMessage, MsgBoxStyle.OkOnly, MyProgName & ": WARNING")
                            End If
                        Else
                            MyMessage = "Solver optimized slab section for support " & JJ & vbCrLf & MyMessage
                            If OptAskToContinueB Then
                                MsgBox(MyMessage, MsgBoxStyle.OkOnly, MyProgName & ": Slab Section Optimization")
                            End If

                        End If
                        MyEcho = MyMessage
                    Catch ex As Exception
                        If OptAskToContinueB Then
                            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": CONCRETE REDESIGN ERROR")
                        End If
                    End Try
                Else

                End If

            Case 4 'fix
                MyMessage = "Fixed supports can not be redesigned " & JJ & vbCrLf
                If OptAskToContinueB Then
                    MsgBox(MyMessage, MsgBoxStyle.OkOnly, MyProgName & ": MESSAGE ")
                End If
                MyEcho = MyMessage
            Case 5 'spring
                MyMessage = "Spring supports can not be redesigned " & JJ & vbCrLf
                If OptAskToContinueB Then
                    MsgBox(MyMessage, MsgBoxStyle.OkOnly, MyProgName & ": MESSAGE")
                End If
                MyEcho = MyMessage
            Case 6 'WALE
                MyMessage = "Waler support optimization"
                Dim Myobj = New WaleSupport
                ' The wale optimizer reads the section at nDES from P3.DesignSections, not from
                ' DS.
                Myobj.OptimizeWalerSupport(P3.DesignSections, nDES, JJ, P3)
                MyEcho = MyMessage
        End Select


        If MyEcho <> "" Then
            ECHO += MyEcho
        End If
    End Sub

    ''' <summary>
    ''' Picks the stage list of staging entry Windex in DS and passes it to the overload below. All
    ''' other outputs are filled by that overload.
    ''' </summary>
    Public Sub Redesign_Wall_DetCriticalFull(ByRef MyW As WallResults, ByRef DS As DesignSection, ByRef MmaxR() As Double, ByRef MmaxL As Double(), ByRef PmaxR() As Double, ByRef PmaxL As Double(), ByRef iCritL As Integer(), ByRef iCritR As Integer(), ByRef nCritL As Integer(), ByRef nCritR As Integer(), ByRef SL_Index() As Integer, ByRef Windex As Integer, ByRef Wsec As Wall, ByRef MyI As ProjectInformation)
        Redesign_Wall_DetCriticalFull(MyW, DS.Staging(Windex).S, MmaxR, MmaxL, PmaxR, PmaxL, iCritL, iCritR, nCritL, nCritR, SL_Index, Wsec, MyI)
    End Sub
    ''' <summary>
    ''' Finds, for each slab band of the wall, the node and stage where moment governs on the left
    ''' side and on the right side. A wall gets MaxS + 1 bands only when it is reinforced concrete
    ''' with UseMultipleSlabs; otherwise it has one band, handled by Redesign_Wall_DetCritical. The
    ''' outputs are node index (iCrit), stage index (nCrit), axial load and absolute moment. Every
    ''' output array is re-dimensioned to MaxS + 1, so the caller's previous contents are discarded.
    ''' </summary>
    Public Sub Redesign_Wall_DetCriticalFull(ByRef MyW As WallResults, ByRef ST As List(Of Stage), ByRef MmaxR() As Double, ByRef MmaxL As Double(), ByRef PmaxR() As Double, ByRef PmaxL As Double(), ByRef iCritL As Integer(), ByRef iCritR As Integer(), ByRef nCritL As Integer(), ByRef nCritR As Integer(), ByRef SL_Index() As Integer, ByRef MyWsec As Wall, ByRef MyI As ProjectInformation)
        Dim iX As Integer, jX As Integer, nX As Integer
        Dim MaxS As Integer = 0
        Dim [iS] As Integer
        Dim SLmax As Double
        Dim errNOSlab As Boolean
        Dim tmpBool As Boolean
        Dim WLslab As Double
        If WallUsesRConcrete(MyWsec, errNOSlab, WLslab, MyI) Then
            If MyWsec.UseMultipleSlabs Then
                MaxS = MyWsec.Diaphragm.GetUpperBound(0)
                tmpBool = True
            End If
        End If
        ' The local arrays are sized from MaxS, so a single-band wall gets one slot each and only
        ' index 0 is filled.
        ReDim SL_Index(MaxS)
        Dim MlocL(MaxS), MlocR(MaxS) As Double
        Dim PlocL(MaxS), PlocR(MaxS) As Double
        Dim iELloc(MaxS), nELloc(MaxS) As Integer
        Dim iERloc(MaxS), nERloc(MaxS) As Integer
        Dim MmaxRatioL(MaxS), MminRatioR(MaxS) As Double
        Dim iSmax As Integer
        Dim tmpD As Double, tmpR As Double
        iSmax = ST.Count - 1
        If tmpBool = False Then
            Redesign_Wall_DetCritical(MyW, ST, MlocR(0), MlocL(0), PlocR(0), PlocL(0), tmpD, tmpR, iELloc(0), iERloc(0), nELloc(0), nERloc(0))
        Else


            ' The starting band is the first non-negative SlabIndex along the nodes. If no node
            ' has one, [iS] keeps its default of 0.
            nX = MyW.Nd
            For jX = 0 To nX
                If MyW.RES.SlabIndex(jX) >= 0 Then
                    [iS] = MyW.RES.SlabIndex(jX)
                    Exit For
                End If
            Next
            SLmax = 0
            nX = MyW.Nd
            For jX = 0 To nX
                ' Bands are entered in rising order. [iS] only moves up when a node's SlabIndex is
                ' larger, so each node's results go to the highest band reached so far. SL_Index
                ' is written only when the band changes.
                If MyW.RES.SlabIndex(jX) > [iS] Then
                    [iS] = MyW.RES.SlabIndex(jX)
                    SL_Index([iS]) = MyW.RES.SlabIndex(jX)
                End If
                For iX = 0 To iSmax
                    ' The first stage in which the node lies above WallTopActive or below
                    ' WallBottomActive ends the stage loop for that node. Later stages are not
                    ' examined for it.
                    If MyW.RES.EL(jX) > ST(iX).WallTopActive Then Exit For
                    If MyW.RES.EL(jX) < ST(iX).WallBottomActive Then Exit For
                    ' On the left, the governing point is the largest M/MultL ratio. The ratio
                    ' starts at 0, so only positive ratios are recorded. For example, M = 40 with
                    ' MultL = 100 gives 0.4; a later 50/100 = 0.5 replaces it.
                    If MyW.RES.MultL(jX, iX) <> 0 Then
                        SLmax = MyW.RES.M(jX, iX) / MyW.RES.MultL(jX, iX)
                        If SLmax > MmaxRatioL([iS]) Then
                            MmaxRatioL([iS]) = SLmax
                            iELloc([iS]) = jX
                            nELloc([iS]) = iX
                            PlocL([iS]) = MyW.RES.P(jX, iX)
                            MlocL([iS]) = MyW.RES.M(jX, iX)
                        End If
                    End If
                    ' On the right, the smallest M/MultR ratio governs, starting from 0. Only
                    ' ratios below zero are taken; for example, -30/60 = -0.5 is recorded.
                    If MyW.RES.MultR(jX, iX) <> 0 Then
                        SLmax = MyW.RES.M(jX, iX) / MyW.RES.MultR(jX, iX)
                        If SLmax < MminRatioR([iS]) Then
                            MminRatioR([iS]) = SLmax
                            iERloc([iS]) = jX
                            nERloc([iS]) = iX
                            PlocR([iS]) = MyW.RES.P(jX, iX)
                            MlocR([iS]) = MyW.RES.M(jX, iX)
                        End If
                    End If
                    ' Where no capacity is available (MultL = 0), the raw moment is compared
                    ' instead. A larger positive moment replaces the left critical point even if a
                    ' ratio was recorded earlier.
                    If MyW.RES.MultL(jX, iX) = 0 Then
                        If MyW.RES.M(jX, iX) > MlocL([iS]) Then
                            iELloc([iS]) = jX
                            nELloc([iS]) = iX
                            PlocL([iS]) = MyW.RES.P(jX, iX)
                            MlocL([iS]) = MyW.RES.M(jX, iX)
                        End If
                    End If
                    If MyW.RES.MultR(jX, iX) = 0 Then
                        If MyW.RES.M(jX, iX) < MlocR([iS]) Then
                            iERloc([iS]) = jX
                            nERloc([iS]) = iX
                            PlocR([iS]) = MyW.RES.P(jX, iX)
                            MlocR([iS]) = MyW.RES.M(jX, iX)
                        End If
                    End If
                Next
            Next
        End If
        ' Moments are returned as absolute values. Axial loads keep their sign.
        ReDim iCritL(MaxS), iCritR(MaxS)
        ReDim nCritL(MaxS), nCritR(MaxS)
        ReDim MmaxL(MaxS), MmaxR(MaxS)
        ReDim PmaxL(MaxS), PmaxR(MaxS)
        For [iS] = 0 To MaxS
            iCritL([iS]) = iELloc([iS])
            nCritL([iS]) = nELloc([iS])
            PmaxL([iS]) = PlocL([iS])
            MmaxL([iS]) = Math.Abs(MlocL([iS]))
            iCritR([iS]) = iERloc([iS])
            nCritR([iS]) = nERloc([iS])
            PmaxR([iS]) = PlocR([iS])
            MmaxR([iS]) = Math.Abs(MlocR([iS]))
        Next
    End Sub

    ''' <summary>
    ''' Redesigns a full design section in a fixed order: supports, then the left wall, then the
    ''' right wall when needed, then shear reinforcement. After that it copies wall materials to
    ''' this section and to every other section, and resets calculated results. On Error Resume Next
    ''' lets a failure in one step be skipped while the later steps still run. Wall steps use
    ''' P3.DesignSections(nDES), so DS should be that entry.
    ''' </summary>
    Public Sub Redesign_DesignSection_All(ByRef DS As DesignSection, ByRef DP As DEEP_Redesign, ByRef nDES As Integer, ByRef ECHO As String, ByRef P3 As Project3D_Deep, AutomaticallySelect As Boolean)

        On Error Resume Next
        Call Redesign_All_Supports(DS, DP, nDES, ECHO, P3, AutomaticallySelect)
        Dim DoBoth As Boolean
        DoBoth = False
        ' The right wall is redesigned only when the section uses one and it refers to a different
        ' wall section from the left. If both sides share one index, that wall is optimized once.
        If DS.UseRightWall Then
            If DS.MyWallIndex(0) <> DS.MyWallIndex(1) Then
                DoBoth = True

            End If
        End If

        ECHO += "LEFT WALL OPTIMIZATION" & vbCrLf
        Call RedesignWallNew(0, nDES, False, 0, P3.DesignSections, False, ECHO, P3, True, -1)


        If DoBoth Then

            ECHO += "RIGHT WALL OPTIMIZATION" & vbCrLf
            Call RedesignWallNew(1, nDES, False, 0, P3.DesignSections, False, ECHO, P3, False, -1)
        End If
        Call Redesign_WallShearReinforcement(P3.DesignSections, nDES, 0, False, ECHO, P3)
        If DoBoth Then
            Call Redesign_WallShearReinforcement(P3.DesignSections, nDES, 1, False, ECHO, P3)
        End If
        ' DS is refreshed directly and the loop skips nDES, so each section receives the new
        ' materials once, provided DS is P3.DesignSections(nDES).
        DS.PassToDS_WallSec_Mat(P3.Steel, P3.RebarSteel, P3.Concrete, P3)
        Dim i As Integer
        For i = 0 To P3.DesignSections.GetUpperBound(0)
            If i <> nDES Then P3.DesignSections(i).PassToDS_WallSec_Mat(P3.Steel, P3.RebarSteel, P3.Concrete, P3)
        Next

        ' Cached results in every design section are reset because the walls and supports they
        ' were computed from have changed.
        Call ResetCalculatedDesignSection(P3.DesignSections)
    End Sub

    ''' <summary>
    ''' Redesigns each distinct support of DS with prompts turned off, then redesigns the geometry
    ''' of tiebacks that have no end wall. Supports sharing both Type and Index refer to the same
    ''' element, so only the first of them is redesigned. For example, types [1,1,0] with indices
    ''' [3,3,5] leave positions A = [0,2]. Messages from both stages are appended to ECHO.
    ''' </summary>
    Public Sub Redesign_All_Supports(ByRef DS As DesignSection, ByRef DP As DEEP_Redesign, ByRef nDES As Integer, ByRef ECHO As String, ByRef P3 As Project3D_Deep, AutomaticallySelect As Boolean)
        Dim A() As Integer
        Dim D() As Integer
        Dim E() As Integer
        Dim EndLoop As Boolean
        Dim i As Integer
        Dim MaxN As Integer
        Dim j As Integer
        Dim MaxJ As Integer
        Dim MyMessage As String = ""

        Dim FailedSupports() As Integer
        Dim FailedWalls() As Integer
        If DS.Supports.Count = 0 Then Exit Sub
        MaxN = DS.Supports.Count - 1
        ' A, D and E are parallel arrays holding the support position, type code and element
        ' index. They are kept aligned through every removal.
        ReDim D(MaxN), E(MaxN), A(MaxN)
        For i = 0 To MaxN
            A(i) = i
            D(i) = DS.Supports(i).Type
            E(i) = DS.Supports(i).Index

        Next
' After each removal the scan restarts from the top. Each pass removes one entry, so the loop ends
' once no duplicate pair remains. An array with a single entry skips the loop.
EndItAll:

        Dim ii As Integer
        MaxN = D.GetUpperBound(0)
        For i = 0 To MaxN - 1
            ii = i + 1
            For j = ii To MaxN
                If D(i) = D(j) Then
                    If E(i) = E(j) Then
                        Mod_Math.Array_RemoveItem(D, j)
                        Mod_Math.Array_RemoveItem(A, j)
                        Mod_Math.Array_RemoveItem(E, j)
                        GoTo EndItAll
                    End If

                End If
            Next j
        Next

        MaxN = D.GetUpperBound(0)
        For i = 0 To MaxN
            MyMessage = ""
            ' RedesignSupport is called with prompting off, so no dialogs appear. Its message is
            ' collected in a fresh MyMessage for each support.
            RedesignSupport(P3.DesignSections, nDES, A(i), False, MyMessage, False, P3, AutomaticallySelect)
            ' The heading shows D(i), which is the support's type code, not its position.
            ECHO += "Support " & D(i) & " optimization results: " & vbCrLf
            ECHO += MyMessage & vbCrLf
        Next

        ' The geometry pass loops over all supports, duplicates included. It handles only tiebacks
        ' (type 0) whose WallIndexEnd is negative.
        For i = 0 To DS.Supports.Count - 1
            If DS.Supports(i).Type = 0 And DS.Supports(i).WallIndexEnd < 0 Then



                Dim tmpL As Double
                ' The fixed length is saved before the call so the report can show it next to the
                ' new value.
                tmpL = P3.DesignSections(nDES).Supports(i).Lfix
                Try


                    EndLoop = Redesign_TiebackSupportGEO(i, nDES, P3.Tiebacks, P3.Borings(P3.DesignSections(nDES).BoringIndex), P3.GeneralInfo, FailedSupports, FailedWalls, P3.Soils, P3.DesignSections, True, True, P3)

                Catch ex As Exception
                    ' Any exception from the geometry routine counts as no change, so nothing is
                    ' reported for that tieback.
                    EndLoop = False
                End Try
                If EndLoop Then
                    ' On success, FailedSupports and FailedWalls are parallel arrays of support
                    ' and section indices. The new Lfix is read from the matching section and
                    ' support.
                    For MaxJ = 0 To FailedSupports.GetUpperBound(0)
                        ECHO += "Tieback support " & FailedSupports(MaxJ) & ", Design section: " & FailedWalls(MaxJ) & ", Initial Lfix= " & Math.Round(tmpL, 3) & P3.GeneralInfo.UnitL & ", new fixed length: " & P3.DesignSections(FailedWalls(MaxJ)).Supports(FailedSupports(MaxJ)).Lfix & " " & P3.GeneralInfo.UnitL & vbCrLf
                    Next
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Works like Redesign_All_Supports, but on a single DS using the caller's tieback and strut
    ''' arrays through RedesignSupportSingleDS and Redesign_TiebackSupportGEOSingleDS.
    ''' Deduplication, prompt suppression and the tieback geometry pass follow the same rules. New
    ''' fixed lengths are read from DS.Supports instead of P3.DesignSections.
    ''' </summary>
    Public Sub Redesign_All_SupportsChangeSections(ByRef DS As DesignSection, ByRef DP As DEEP_Redesign, ByRef nDES As Integer, ByRef ECHO As String, ByRef P3 As Project3D_Deep, ByRef MyTiebacks As Tieback(), ByRef MyStruts As Strut(), AutomaticallySelect As Boolean)
        Dim A() As Integer
        Dim D() As Integer
        Dim E() As Integer
        Dim EndLoop As Boolean
        Dim i As Integer
        Dim MaxN As Integer
        Dim j As Integer
        Dim MaxJ As Integer
        Dim MyMessage As String = ""

        Dim FailedSupports() As Integer
        If DS.Supports.Count = 0 Then Exit Sub
        MaxN = DS.Supports.Count - 1
        ReDim D(MaxN), E(MaxN), A(MaxN)
        For i = 0 To MaxN
            A(i) = i
            D(i) = DS.Supports(i).Type
            E(i) = DS.Supports(i).Index

        Next
' Each duplicate removal restarts the scan, as in Redesign_All_Supports.
EndItAll:

        Dim ii As Integer
        MaxN = D.GetUpperBound(0)
        For i = 0 To MaxN - 1
            ii = i + 1
            For j = ii To MaxN
                If D(i) = D(j) Then
                    If E(i) = E(j) Then
                        Mod_Math.Array_RemoveItem(D, j)
                        Mod_Math.Array_RemoveItem(A, j)
                        Mod_Math.Array_RemoveItem(E, j)
                        GoTo EndItAll
                    End If

                End If
            Next j
        Next

        MaxN = D.GetUpperBound(0)
        For i = 0 To MaxN
            MyMessage = ""
            RedesignSupportSingleDS(DS, A(i), False, MyMessage, False, P3, MyTiebacks, MyStruts, nDES, AutomaticallySelect)
            ECHO += "Support " & D(i) & " optimization results: " & vbCrLf
            ECHO += MyMessage & vbCrLf
        Next
        ECHO += MyMessage


        For i = 0 To DS.Supports.Count - 1
            If DS.Supports(i).Type = 0 And DS.Supports(i).WallIndexEnd < 0 Then


                Dim tmpL As Double
                ' The initial Lfix is read from P3.DesignSections(nDES), while the new value
                ' printed below comes from DS. The two match when DS is that entry.
                tmpL = P3.DesignSections(nDES).Supports(i).Lfix
                Try


                    EndLoop = Redesign_TiebackSupportGEOSingleDS(i, nDES, MyTiebacks, P3.Borings(DS.BoringIndex), P3.GeneralInfo, FailedSupports, P3.Soils, DS, True, True, P3)

                Catch ex As Exception
                    EndLoop = False
                End Try
                If EndLoop Then
                    For MaxJ = 0 To FailedSupports.GetUpperBound(0)
                        ECHO += "Tieback support " & FailedSupports(MaxJ) & ",  Initial Lfix= " & Math.Round(tmpL, 3) & P3.GeneralInfo.UnitL & ", new fixed length: " & DS.Supports(FailedSupports(MaxJ)).Lfix & " " & P3.GeneralInfo.UnitL & vbCrLf
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Chooses which wall to redesign for shear, then runs the single-wall overload on it. The
    ''' stage index i_STRmaxV of staging iW and DetermineCriticalWallOrWallementShear supply left
    ''' and right critical candidates. The right candidate is used unless its m_CritR is below
    ''' m_CritL. Walls that are not reinforced concrete get no action and no message.
    ''' </summary>
    Public Sub Redesign_WallShearReinforcement(ByRef DS() As DesignSection, ByVal iD As Integer, ByRef iW As Integer, ByRef isWallElementB As Boolean, ByRef ECHO As String, ByRef P3 As Project3D_Deep)

        Dim iC As Integer
        Dim LorR() As Integer
        Dim SLarray() As Integer
        Dim RangeL() As Boolean
        Dim m_CritL As Double
        Dim iCritL, nCritL As Integer
        Dim IsElementL As Boolean
        Dim jCritL As Integer
        Dim m_CritR As Double
        Dim iCritR, nCritR As Integer
        Dim IsElementR As Boolean
        Dim jCritR As Integer

        iC = DS(iD).Staging(iW).Wres.RES.i_STRmaxV


        DetermineCriticalWallOrWallementShear(iW, iD, isWallElementB, iC, DS, LorR, SLarray, RangeL, m_CritL, iCritL, nCritL, IsElementL, jCritL, m_CritR, iCritR, nCritR, IsElementR, jCritR)
        Dim tmpWall As Wall
        Dim IsConcrete As Boolean = False
        Dim errNOSlab As Boolean
        Dim tmpShearArea As Double
        ' Concrete use and the existing shear area are taken from the right-side candidate's wall,
        ' even when the left side is later chosen for redesign.
        tmpWall = DS(iCritR).GetWallSection(nCritR, P3)
        IsConcrete = WallUsesRConcrete(tmpWall, errNOSlab, tmpShearArea, DS(iCritR).ProjectInfo)
        Dim tmpSL As Integer
        Dim tmpiL As Integer
        tmpSL = iCritR
        tmpiL = nCritR
        If m_CritR < m_CritL Then
            tmpSL = iCritL
            tmpiL = nCritL
        End If
        If IsConcrete Then
            ' A concrete wall with no starting shear area is reported and skipped, because the
            ' required area below is scaled from the existing one.
            If tmpShearArea <= 0 Then
                ECHO += " Wall using concrete does not have initial shear area. To use the optimization routine, please start with an initial assumption of shear reinforcement." & vbCrLf
            Else
                Dim Wsec As Wall = DS(tmpSL).GetWallSection(tmpiL, P3)
                Call Redesign_WallShearReinforcement(Wsec, DS(tmpSL).ProjectInfo, DS(tmpSL), tmpiL, ECHO, DS(tmpSL).Staging(tmpiL).Wres, P3)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Offers a short list of shear bar and spacing pairs for one wall section, and writes the
    ''' user's pick to the project wall section at DS.MyWallIndex(iW). Only wall types 0, 2 and 3
    ''' with non-plain reinforcement, and type 4, are handled. The required area per unit length is
    ''' the current area per length times STRmaxV times 1.04, with the code minimum as a floor.
    ''' Candidates must exceed that value.
    ''' </summary>
    Public Sub Redesign_WallShearReinforcement(ByRef Wsec As Wall, ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef iW As Integer, ByRef ECHO As String, ByRef W As WallResults, ByRef P3 As Project3D_Deep)
        Dim DoRebar As Boolean
        DoRebar = False
        Select Case Wsec.WallType
            Case 0, 2, 3
                If Wsec.UseReinforcement And Wsec.UsePlainConcrete = False Then
                    DoRebar = True
                End If
            Case 4
                DoRebar = True
        End Select
        If DoRebar = False Then Exit Sub
        Dim MyArea As Double = Wsec.Diaphragm(0).Rv.Ast
        Dim MyArea0 As Double = MyArea
        Dim MyAv_Provided As Double = W.RES.Shear_ShearAreaProvided
        Select Case Wsec.WallType
            Case 0, 2, 3
                ' For types 0, 2 and 3 the bar area is doubled. Type 4 scales it by Bf/Sh instead.
                ' The candidate areas below use the same scaling, so the two sides compare like
                ' with like.
                MyArea *= 2
            Case 4
                DoRebar = True
                MyArea *= +Wsec.Diaphragm(0).Bf / Wsec.Diaphragm(0).Sh
        End Select

        ' Dividing by the spacing (in the ConvDX-converted unit) turns the area into area per unit
        ' length. For example, Ast 0.2 doubled to 0.4 at Sv = 8 with ConvDX = 1 gives 0.05.
        MyArea *= 1 / (Wsec.Diaphragm(0).Sv * MyI.ConvDX)

        Dim MyAv_Required As Double = W.RES.STRmaxV
        ' STRmaxV multiplies the present area per length, and 1.04 adds a 4% margin. For example,
        ' 0.05 * 1.2 * 1.04 = 0.0624. The value is then raised to Shear_MinShearAreaCode if that
        ' is larger.
        Dim tmpReq As Double = MyArea * MyAv_Required * 1.04
        tmpReq = Math.Max(tmpReq, W.RES.Shear_MinShearAreaCode)
        Dim MyMinSpacing As Double = W.RES.Shear_MinSpaceV
        Dim MyMaxSpacing As Double = W.RES.Shear_MaxSpaceV

        Dim MySpacingArray(3) As Double
        Dim MyBar(2) As Rebar
        ' Unit system 1 uses fixed spacings and "#" bars. Other systems use "D" bars and metric
        ' spacings scaled by ff.
        If MyI.UnitSystem = 1 Then
            MySpacingArray(0) = 4
            MySpacingArray(1) = 6
            MySpacingArray(2) = 8
            MySpacingArray(3) = 12
            MyBar(0) = RebarFrom(Rebars, "#4")
            MyBar(1) = RebarFrom(Rebars, "#5")
            MyBar(2) = RebarFrom(Rebars, "#6")

        Else
            Dim ff As Integer
            ' ff is the ratio of the Dx factors for unit-system slot 1 and the current system,
            ' rounded to an integer by CInt. For example, a ratio of 10 gives spacings 100, 125,
            ' 150 and 300.
            ff = CInt(UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx)

            MySpacingArray(0) = 10 * ff
            MySpacingArray(1) = 12.5 * ff
            MySpacingArray(2) = 15 * ff
            MySpacingArray(3) = 30 * ff
            MyBar(0) = RebarFrom(Rebars, "D8")
            MyBar(1) = RebarFrom(Rebars, "D10")
            MyBar(2) = RebarFrom(Rebars, "D12")
        End If

        Dim MySize As Double
        Dim mySP As Double
        Dim MaxI_SP, i_SP, MaxJ_SIZE, j_SIZE As Integer

        Dim MaxK As Integer = -1
        Dim AreaARRAY() As Double
        Dim SpacingARRAY() As Double
        Dim BarArray() As Rebar
        MaxI_SP = MySpacingArray.GetUpperBound(0)
        ' Every spacing is tried against every bar (4 × 3 pairs). Spacings outside Shear_MinSpaceV
        ' to Shear_MaxSpaceV are skipped, as are bars thinner than Shear_MinSize.
        For i_SP = 0 To MaxI_SP
            mySP = MySpacingArray(i_SP)
            If mySP < W.RES.Shear_MinSpaceV Then Continue For
            If mySP > W.RES.Shear_MaxSpaceV Then Continue For
            MaxJ_SIZE = MyBar.GetUpperBound(0)
            For j_SIZE = 0 To MaxJ_SIZE
                If MyBar(j_SIZE).D < W.RES.Shear_MinSize Then Continue For
                MySize = MyBar(j_SIZE).Ast
                Select Case Wsec.WallType
                    Case 0, 2, 3
                        MySize *= 2
                    Case 4
                        DoRebar = True
                        MySize *= +Wsec.Diaphragm(0).Bf / Wsec.Diaphragm(0).Sh
                End Select
                MySize *= 1 / (mySP * MyI.ConvDX)
                ' Only pairs strictly above the requirement are kept. For example, Ast 0.31
                ' doubled to 0.62 at 4 gives 0.155, which passes a requirement of 0.0624.
                If MySize > tmpReq Then
                    MaxK += 1
                    ReDim Preserve SpacingARRAY(MaxK)
                    ReDim Preserve BarArray(MaxK)
                    ReDim Preserve AreaARRAY(MaxK)
                    SpacingARRAY(MaxK) = mySP
                    BarArray(MaxK) = MyBar(j_SIZE)
                    AreaARRAY(MaxK) = MySize
                End If
            Next
        Next
        ' If no pair qualifies, the method returns without changing the wall or writing to ECHO.
        If MaxK < 0 Then

            Exit Sub
        End If

        Dim i, j As Integer
        Dim tmpR As Rebar
        ' Sorts by area, smallest first, so the most economical adequate pair heads the list. The
        ' three arrays are swapped together to stay aligned. The list is then cut to at most 11
        ' entries.
        If MaxK > 0 Then
            For i = 0 To MaxK - 1
                For j = i + 1 To MaxK
                    If AreaARRAY(j) < AreaARRAY(i) Then
                        Mod_Math.SwapValues(AreaARRAY(i), AreaARRAY(j))
                        Mod_Math.SwapValues(SpacingARRAY(i), SpacingARRAY(j))
                        tmpR = BarArray(i)
                        BarArray(i) = BarArray(j)
                        BarArray(j) = tmpR
                    End If
                Next
            Next
            If MaxK > 10 Then
                MaxK = 10
                ReDim Preserve AreaARRAY(10), SpacingARRAY(10), BarArray(10)
            End If
        End If

        Dim tmpSTR(MaxK) As String
        For i = 0 To MaxK
            tmpSTR(i) = "Bar: " & BarArray(i).Name & ", Ast= " & BarArray(i).Ast & P3.GeneralInfo.UnitA & ", @Sv= " & Math.Round(SpacingARRAY(i), 3) & P3.GeneralInfo.UnitD & ", Total shear area Av= " & Math.Round(AreaARRAY(i), P3.GeneralInfo.RoundA) & P3.GeneralInfo.UnitA & "/" & P3.GeneralInfo.UnitL
        Next
        Dim tmpTitle As String = "Wall shear reinforcement optimization"
        Dim tmpIndex(MaxK) As Integer
        For i = 0 To MaxK
            tmpIndex(i) = i
        Next
        Dim iC As Integer
        ' The form shows the candidates. MyVAL is used as an index into tmpIndex, which maps the
        ' user's row back to a position in the sorted arrays.
        Dim MyForm As New FRM_OptimizeSlabsSelect(tmpIndex, AreaARRAY, tmpSTR)
        iC = tmpIndex(MyForm.MyVAL)
        ' A negative selection leaves the wall section as it was.
        If iC < 0 Then Exit Sub
        ' The chosen spacing and bar go to the project's wall section through DS.MyWallIndex(iW),
        ' not to the Wsec copy passed in. Every design section that uses that wall index sees the
        ' change.
        P3.WallSections(DS.MyWallIndex(iW)).Diaphragm(0).Sv = SpacingARRAY(iC)
        P3.WallSections(DS.MyWallIndex(iW)).Diaphragm(0).Rv = BarArray(iC)


        ECHO += "Wall section: " & DS.MyWallIndex(iW) & ", name: " & P3.WallSections(DS.MyWallIndex(iW)).Name & ", shear reinforcement optimized" & vbCrLf
        ECHO += "  Shear reinforcement vertical spacing: " & Math.Round(SpacingARRAY(iC), 3) & P3.GeneralInfo.UnitD & ", rebar: " & BarArray(iC).Name & vbCrLf


    End Sub

    ''' <summary>
    ''' Holds one design section's redesign limits, grouped by the prefixes STR_, SLB_, TB_, WL_ and
    ''' Toe_. STR_KLR_MAX (default 200) and IgnoreMinColumnReinforcement (default False) are kept by
    ''' Copy and the XML methods, but are not set by Reset_RedesignParameters, scaled by
    ''' ModifyUnits_RedesignParameters or written to the delimited text.
    ''' </summary>
    Public Class DEEP_Redesign
        Public STR_KeepSame As Boolean
        Public STR_Dplus As Double
        Public STR_Dminus As Double
        Public STR_DPmax As Double
        Public STR_DPmin As Double
        Public STR_DPs As Double
        Public STR_Tpmax As Double
        Public STR_Tpmin As Double
        Public STR_TP_DT As Double
        Public STR_KLR_MAX As Double = 200

        Public SLB_Dmax As Double
        Public SLB_DSslab As Double
        Public SLB_DS As Double
        Public SLB_Increase As Boolean
        Public SLB_Smax As Double
        Public SLB_Smin As Double
        Public SLB_MaxBar As Rebar
        Public SLB_MinBar As Rebar

        Public TB_Lmax As Double
        Public TB_Lmin As Double
        Public TB_DL As Double
        Public TB_DX As Double
        Public WL_SLW_Increase As Boolean
        Public WL_SLW_Dmax As Double
        Public WL_SLW_DT As Double
        Public WL_MaxBar As Rebar
        Public WL_MinBar As Rebar
        Public WL_SP_KeepWithinLimits As Boolean
        Public WL_SP_Dplus As Double
        Public WL_SP_Dminus As Double
        Public WL_SH_KeepSameMan As Boolean

        Public Toe_FS As Double
        Public Toe_FS_Cantilever As Double
        Public Use_Toe_FS As Boolean
        Public Toe_DL As Double
        Public IgnoreMinColumnReinforcement As Boolean = False
        ''' <summary>
        ''' Replaces v with a new object and copies every field into it. The object v referred to
        ''' before the call is left unchanged. The Rebar fields are assigned directly, not rebuilt.
        ''' </summary>
        Sub Copy(ByRef v As DEEP_Redesign)

            v = New DEEP_Redesign
            v.STR_KeepSame = Me.STR_KeepSame
            v.STR_Dplus = Me.STR_Dplus
            v.STR_Dminus = Me.STR_Dminus
            v.STR_DPmax = Me.STR_DPmax
            v.STR_DPmin = Me.STR_DPmin
            v.STR_DPs = Me.STR_DPs
            v.STR_Tpmax = Me.STR_Tpmax
            v.STR_Tpmin = Me.STR_Tpmin
            v.STR_TP_DT = Me.STR_TP_DT
            v.STR_KLR_MAX = Me.STR_KLR_MAX

            v.SLB_Dmax = Me.SLB_Dmax
            v.SLB_DSslab = Me.SLB_DSslab
            v.SLB_DS = Me.SLB_DS
            v.SLB_Increase = Me.SLB_Increase
            v.SLB_Smax = Me.SLB_Smax
            v.SLB_Smin = Me.SLB_Smin
            v.SLB_MaxBar = Me.SLB_MaxBar
            v.SLB_MinBar = Me.SLB_MinBar

            v.TB_Lmax = Me.TB_Lmax
            v.TB_Lmin = Me.TB_Lmin
            v.TB_DL = Me.TB_DL
            v.TB_DX = Me.TB_DX
            v.WL_SLW_Increase = Me.WL_SLW_Increase
            v.WL_SLW_Dmax = Me.WL_SLW_Dmax
            v.WL_SLW_DT = Me.WL_SLW_DT
            v.WL_MaxBar = Me.WL_MaxBar
            v.WL_MinBar = Me.WL_MinBar
            v.WL_SP_KeepWithinLimits = Me.WL_SP_KeepWithinLimits
            v.WL_SP_Dplus = Me.WL_SP_Dplus
            v.WL_SP_Dminus = Me.WL_SP_Dminus
            v.WL_SH_KeepSameMan = Me.WL_SH_KeepSameMan
            v.Toe_FS = Me.Toe_FS
            v.Toe_FS_Cantilever = Me.Toe_FS_Cantilever
            v.Use_Toe_FS = Me.Use_Toe_FS
            v.Toe_DL = Me.Toe_DL
            v.IgnoreMinColumnReinforcement = Me.IgnoreMinColumnReinforcement
        End Sub
        ''' <summary>
        ''' Writes a DEEP_Redesign element carrying ID, with one child per field. The four bars go
        ''' through WriteRebarToXML with IDs "0" to "3" and their field names. Doubles and booleans
        ''' reach WriteElementString through VB's implicit conversion to String.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("DEEP_Redesign")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("STR_KeepSame", STR_KeepSame)
            w.WriteElementString("STR_Dplus", STR_Dplus)
            w.WriteElementString("STR_Dminus", STR_Dminus)
            w.WriteElementString("STR_DPmax", STR_DPmax)
            w.WriteElementString("STR_DPmin", STR_DPmin)
            w.WriteElementString("STR_DPs", STR_DPs)
            w.WriteElementString("STR_Tpmax", STR_Tpmax)
            w.WriteElementString("STR_Tpmin", STR_Tpmin)
            w.WriteElementString("STR_TP_DT", STR_TP_DT)
            w.WriteElementString("STR_KLR_MAX", STR_KLR_MAX)

            w.WriteElementString("SLB_Dmax", SLB_Dmax)
            w.WriteElementString("SLB_DSslab", SLB_DSslab)
            w.WriteElementString("SLB_DS", SLB_DS)
            w.WriteElementString("SLB_Increase", SLB_Increase)
            w.WriteElementString("SLB_Smax", SLB_Smax)
            w.WriteElementString("SLB_Smin", SLB_Smin)
            WriteRebarToXML(w, "0", SLB_MaxBar, "SLB_MaxBar")
            WriteRebarToXML(w, "1", SLB_MinBar, "SLB_MinBar")

            w.WriteElementString("TB_Lmax", TB_Lmax)
            w.WriteElementString("TB_Lmin", TB_Lmin)
            w.WriteElementString("TB_DL", TB_DL)
            w.WriteElementString("TB_DX", TB_DX)
            w.WriteElementString("WL_SLW_Increase", WL_SLW_Increase)
            w.WriteElementString("WL_SLW_Dmax", WL_SLW_Dmax)
            w.WriteElementString("WL_SLW_DT", WL_SLW_DT)
            WriteRebarToXML(w, "2", WL_MaxBar, "WL_MaxBar")
            WriteRebarToXML(w, "3", WL_MinBar, "WL_MinBar")
            w.WriteElementString("WL_SP_KeepWithinLimits", WL_SP_KeepWithinLimits)
            w.WriteElementString("WL_SP_Dplus", WL_SP_Dplus)
            w.WriteElementString("WL_SP_Dminus", WL_SP_Dminus)
            w.WriteElementString("WL_SH_KeepSameMan", WL_SH_KeepSameMan)
            w.WriteElementString("Toe_FS", Toe_FS)
            w.WriteElementString("Toe_FS_Cantilever", Toe_FS_Cantilever)

            w.WriteElementString("Use_Toe_FS", Use_Toe_FS)
            w.WriteElementString("Toe_DL", Toe_DL)
            w.WriteElementString("IgnoreMinColumnReinforcement", IgnoreMinColumnReinforcement)

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Reads child nodes by LocalName in any order. Names it does not know are ignored. A field
        ''' with no node keeps its current value, so call this on an object that already holds
        ''' defaults. Text is turned back into numbers and booleans by implicit conversion, which
        ''' throws if the text cannot be converted.
        ''' </summary>
        Sub ReadXML(ByRef wn As XmlNodeList)

            For Each Nd As XmlNode In wn
                Select Case Nd.LocalName
                    Case "STR_KeepSame" : STR_KeepSame = Nd.InnerText
                    Case "STR_Dplus" : STR_Dplus = Nd.InnerText
                    Case "STR_Dminus" : STR_Dminus = Nd.InnerText
                    Case "STR_DPmax" : STR_DPmax = Nd.InnerText
                    Case "STR_DPmin" : STR_DPmin = Nd.InnerText
                    Case "STR_DPs" : STR_DPs = Nd.InnerText
                    Case "STR_Tpmax" : STR_Tpmax = Nd.InnerText
                    Case "STR_Tpmin" : STR_Tpmin = Nd.InnerText
                    Case "STR_TP_DT" : STR_TP_DT = Nd.InnerText
                    Case "STR_KLR_MAX" : STR_KLR_MAX = Nd.InnerText

                    Case "SLB_Dmax" : SLB_Dmax = Nd.InnerText
                    Case "SLB_DSslab" : SLB_DSslab = Nd.InnerText
                    Case "SLB_DS" : SLB_DS = Nd.InnerText
                    Case "SLB_Increase" : SLB_Increase = Nd.InnerText
                    Case "SLB_Smax" : SLB_Smax = Nd.InnerText
                    Case "SLB_Smin" : SLB_Smin = Nd.InnerText
                    ' Bar nodes are handed to ReadRebarXML with the field, so the bar's details
                    ' are read from that node's children.
                    Case "SLB_MaxBar" : ReadRebarXML(Nd, SLB_MaxBar)
                    Case "SLB_MinBar" : ReadRebarXML(Nd, SLB_MinBar)

                    Case "TB_Lmax" : TB_Lmax = Nd.InnerText
                    Case "TB_Lmin" : TB_Lmin = Nd.InnerText
                    Case "TB_DL" : TB_DL = Nd.InnerText
                    Case "TB_DX" : TB_DX = Nd.InnerText
                    Case "WL_SLW_Increase" : WL_SLW_Increase = Nd.InnerText
                    Case "WL_SLW_Dmax" : WL_SLW_Dmax = Nd.InnerText
                    Case "WL_SLW_DT" : WL_SLW_DT = Nd.InnerText
                    Case "WL_MaxBar" : ReadRebarXML(Nd, WL_MaxBar)
                    Case "WL_MinBar" : ReadRebarXML(Nd, WL_MinBar)
                    Case "WL_SP_KeepWithinLimits" : WL_SP_KeepWithinLimits = Nd.InnerText
                    Case "WL_SP_Dplus" : WL_SP_Dplus = Nd.InnerText
                    Case "WL_SP_Dminus" : WL_SP_Dminus = Nd.InnerText
                    Case "WL_SH_KeepSameMan" : WL_SH_KeepSameMan = Nd.InnerText
                    Case "Toe_FS" : Toe_FS = Nd.InnerText
                    Case "Toe_FS_Cantilever" : Toe_FS_Cantilever = Nd.InnerText
                    Case "Use_Toe_FS" : Use_Toe_FS = Nd.InnerText
                    Case "Toe_DL" : Toe_DL = Nd.InnerText
                    Case "IgnoreMinColumnReinforcement" : IgnoreMinColumnReinforcement = Nd.InnerText

                End Select
            Next

        End Sub

    End Class
End Module
End Namespace
