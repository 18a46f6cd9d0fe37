' Rebuilds one excavation stage's settings from a text record and reports where that record ends,
' so a caller reading a larger file can carry on from that offset. A single cursor, ST, walks the
' string field by field. Values within a line are split by the DIVS separator, lines end with
' vbCrLf, and after each read the cursor moves past the value and its delimiter. The file version
' MyVER decides which fields exist: each gated block either reads its fields or fills defaults.
' Some values from old layouts are held in local flags only to pick method codes near the end.
' Results go mostly to the passed Stage S, partly to the instance itself and to the passed
' DesignSection.
Namespace DEEPEX2014
Partial Module MOD_StageClass
    Partial Public Class Stage
        ''' <summary>
        ''' Parses from offset nST and returns the offset just past the last field consumed. The
        ''' read order must match the order in which the fields were written, not the numeric order
        ''' of the version thresholds. A block gated on a later version can sit before one gated on
        ''' an earlier version, as with the 11.13 driving-pressure type placed ahead of the 4.6
        ''' pressure table. A missing or non-convertible field makes CBool, CDbl or CInt throw, and
        ''' the exception leaves S partly filled.
        ''' </summary>
        Public Function StringToStage(ByRef e As String, nST As Integer, ByRef S As Stage, MyVER As Double, ByRef DIVS As String, ByRef DS As DesignSection) As Integer
            Dim Part As String
            Dim ST, I, J As Integer
            ' Flags from the older record layout that are not stored on the stage; they are kept
            ' until the end, where files older than 12.19 turn them into a single
            ' Drive_PressureMethod code.
            Dim WasSSI, WasFreeEQ, WasFixedEQ, UseEQTip, UseKaTrap As Boolean
            ' B1 to B3 only feed the Resist_PressureMethod choice for files older than 12.83.
            Dim B1, B2, B3 As Boolean
            ' temp, EQtemp and WasFixedKp decide RESIST_KP_EQUATION_DFR for files before 17.1;
            ' isPin and UseDepthFSpas join the resist-method choice.
            Dim temp, EQtemp, WasFixedKp, UseTiebackSTR, WasBeamAnalysis, UseDepthFSpas, isPin As Boolean
            Dim usel As Integer

            ' Index of the last character, passed as the upper search bound to every GetTextToChar
            ' call.
            usel = e.Length - 1
            ST = nST
            Dim tempI As Integer


            ' Files from 8.02 open with a name line, then a line holding the SSI flag and mClay.
            ' Older files start directly with the convergence value, so the name becomes a single
            ' space and mClay 0.3.
            If MyVER >= 8.02 Then
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.Name = Part
                ' Adding 2 skips the two characters of vbCrLf; fields ending with DIVS add 1,
                ' which requires DIVS to be one character long.
                ST = ST + Part.Length + 2
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                WasSSI = CBool(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.mClay = CDbl(Part)
                ST = ST + Part.Length + 2
            Else
                S.Name = " "
                S.mClay = 0.3
                WasSSI = False
            End If
            ' A stored zero or negative mClay is replaced by 0.3.
            If S.mClay <= 0.0 Then S.mClay = 0.3
            S.Converge = CDbl(GetTextToChar(e, ST, usel, DIVS, True))
            ' The cursor advances by the length of the value converted back to text, not by the
            ' length of the raw field. The stored text must therefore have exactly the form
            ' ToString gives. For example, a field written as 0.50 is read as 0.5, the cursor
            ' moves three characters instead of four, and every later field is cut one character
            ' off.
            Part = S.Converge.ToString
            ST = ST + Part.Length + 1
            DS.UseConventional = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = DS.UseConventional.ToString
            ST = ST + Part.Length + 1
            DS.UseSprings = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = DS.UseSprings.ToString
            ST = ST + Part.Length + 1
            DS.UseFE = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = DS.UseFE.ToString
            ST = ST + Part.Length + 1
            ' WasFreeEQ, WasFixedEQ, UseEQTip and UseKaTrap go into locals only and are used in
            ' the Drive_PressureMethod mapping near the end.
            WasFreeEQ = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = WasFreeEQ.ToString
            ST = ST + Part.Length + 1
            WasFixedEQ = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = WasFixedEQ.ToString
            ST = ST + Part.Length + 1
            UseEQTip = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = UseEQTip.ToString
            ST = ST + Part.Length + 1
            UseKaTrap = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = UseKaTrap.ToString
            ST = ST + Part.Length + 1
            S.Drive_Ka_Mult = CDbl(GetTextToChar(e, ST, usel, DIVS, True))
            Part = S.Drive_Ka_Mult.ToString
            ST = ST + Part.Length + 1
            S.Drive_Ka_Htri = CDbl(GetTextToChar(e, ST, usel, DIVS, True))
            Part = S.Drive_Ka_Htri.ToString
            ST = ST + Part.Length + 1
            Dim UseMultiStage As Boolean
            Dim UseAdaptive, UseMultiAuto, UseAut As Boolean
            ' Three resist-side flags kept as B1, B2 and B3; they matter only for files before
            ' 12.83, where they choose Resist_PressureMethod.
            B1 = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = B1.ToString
            ST = ST + Part.Length + 1
            B2 = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = B2.ToString
            ST = ST + Part.Length + 1
            B3 = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = B3.ToString
            ST = ST + Part.Length + 1
            S.Resist_Ko_M = CDbl(GetTextToChar(e, ST, usel, DIVS, True))
            Part = S.Resist_Ko_M.ToString
            ST = ST + Part.Length + 1
            ' UseAut also waits for the resist-method mapping, where it has the highest priority.
            UseAut = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = UseAut.ToString
            ST = ST + Part.Length + 1
            S.Resist_KpDIV = CDbl(GetTextToChar(e, ST, usel, DIVS, True))
            Part = S.Resist_KpDIV.ToString
            ST = ST + Part.Length + 1
            S.UseWallFRA = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = S.UseWallFRA.ToString
            ST = ST + Part.Length + 1
            S.UseWallFRP = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = S.UseWallFRP.ToString
            ST = ST + Part.Length + 1
            S.FreeEarth = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = S.FreeEarth.ToString
            ST = ST + Part.Length + 1
            S.FixedEarth = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = S.FixedEarth.ToString
            ST = ST + Part.Length + 1
            S.Multi_Auto = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = S.Multi_Auto.ToString
            ST = ST + Part.Length + 1
            S.Multi_Fixed = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = S.Multi_Fixed.ToString
            ST = ST + Part.Length + 1
            S.Mutli_PreviousDx = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = S.Mutli_PreviousDx.ToString
            ST = ST + Part.Length + 1
            S.UseWallAxial = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = S.UseWallAxial.ToString
            ST = ST + Part.Length + 1
            S.UseWallFS = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = S.UseWallFS.ToString
            ST = ST + Part.Length + 1
            S.FS_STR_Wall = CDbl(GetTextToChar(e, ST, usel, DIVS, True))
            Part = S.FS_STR_Wall.ToString
            ST = ST + Part.Length + 1
            ' The comparison is strictly greater than 2.0. A file marked exactly 2.0 has no
            ' passive or rotation factor-of-safety flags, and both keep whatever S already held.
            If MyVER > 2.0 Then
                S.Use_FS_PAS = CBool(GetTextToChar(e, ST, usel, DIVS, True))
                Part = S.Use_FS_PAS.ToString
                ST = ST + Part.Length + 1
                S.Use_FS_ROT = CBool(GetTextToChar(e, ST, usel, DIVS, True))
                Part = S.Use_FS_ROT.ToString
                ST = ST + Part.Length + 1
            End If
            If MyVER >= 5.1 Then
                S.Use_FS_Embed = CBool(GetTextToChar(e, ST, usel, DIVS, True))
                Part = S.Use_FS_Embed.ToString
                ST = ST + Part.Length + 1
            End If
            S.HasFailed = CBool(GetTextToChar(e, ST, usel, DIVS, True))
            Part = S.HasFailed.ToString
            ST = ST + Part.Length + 1
            S.ReqToe = CDbl(GetTextToChar(e, ST, usel, DIVS, True))
            Part = S.ReqToe.ToString
            ST = ST + Part.Length + 1
            ' FlowNetIsCalculated closes the line, so this read looks for vbCrLf and advances by
            ' 2.
            S.FlowNetIsCalculated = CBool(GetTextToChar(e, ST, usel, vbCrLf, True))
            Part = S.FlowNetIsCalculated.ToString
            ST = ST + Part.Length + 2
            If MyVER >= 4.0 Then
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.Drive_Ka_HtriBot = CDbl(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.Multi_DistributeF = CBool(Part)
                ST = ST + Part.Length + 2
            End If

            ' Start and end dates are stored as OLE Automation numbers: a day count whose
            ' fractional part is the time of day, so a fraction of 0.5 means noon. Date.FromOADate
            ' throws on values outside its range.
            If MyVER >= 4.1 Then
                Dim abc As Double
                Dim CD As Date
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                abc = CDbl(Part)
                CD = Date.FromOADate(abc)
                S.Stage_StartDate = CD
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                abc = CDbl(Part)
                CD = Date.FromOADate(abc)
                S.Stage_EndDate = CD
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.Stage_Overlap = CDbl(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.Stage_Duration = CDbl(Part)
                ST = ST + Part.Length + 2
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.UseCost = CBool(Part)
                ST = ST + Part.Length + 2
            End If
            If MyVER >= 4.3 Then
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.EQ_ax = CDbl(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.EQ_ay = CDbl(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.EQ_CodeIndex = CInt(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.EQ_Method = CInt(Part)
                ST = ST + Part.Length + 1
                ' A method code of 1 from the file is stored as 5 and every other code is kept, so
                ' a stored 1 and a stored 5 load identically.
                If S.EQ_Method = 1 Then S.EQ_Method = 5
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.EQ_B = CDbl(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.EQ_Use = CBool(Part)
                ST = ST + Part.Length + 2
            End If
            ' The 5.12 field comes before the 5.11 pair because placement follows the written
            ' order, not the version number.
            If MyVER >= 5.12 Then
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.EQ_Hexc = CBool(Part)
                ST = ST + Part.Length + 2
            End If
            If MyVER >= 5.11 Then
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.Clough_Calculate = CBool(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.Calculate_BasalFS = CBool(Part)
                ST = ST + Part.Length + 2
            End If
            ' The stored count is the highest index, not the number of points. A count of 3 sizes
            ' SurfaceL to 0..3 and reads four X,Y lines. A count of -1 gives an empty array and
            ' the loop does not run.
            I = CInt(GetTextToChar(e, ST, usel, vbCrLf, True))
            Part = I.ToString
            ST = ST + Part.Length + 2

            ' ReDim Preserve keeps points S already had up to the new bound, but the loop
            ' overwrites every slot it keeps.
            ReDim Preserve S.SurfaceL(I)
            For J = 0 To I Step 1
                S.SurfaceL(J).X = CDbl(GetTextToChar(e, ST, usel, DIVS, True))
                Part = S.SurfaceL(J).X.ToString
                ST = ST + Part.Length + 1
                S.SurfaceL(J).Y = CDbl(GetTextToChar(e, ST, usel, vbCrLf, True))

                Part = S.SurfaceL(J).Y.ToString
                ST = ST + Part.Length + 2
            Next J
            ' The right-hand surface uses the same highest-index convention as the left.
            I = CInt(GetTextToChar(e, ST, usel, vbCrLf, True))
            Part = I.ToString
            ST = ST + Part.Length + 2
            ReDim Preserve S.SurfaceR(I)
            For J = 0 To I Step 1
                S.SurfaceR(J).X = CDbl(GetTextToChar(e, ST, usel, DIVS, True))
                Part = S.SurfaceR(J).X.ToString
                ST = ST + Part.Length + 1
                S.SurfaceR(J).Y = CDbl(GetTextToChar(e, ST, usel, vbCrLf, True))
                Part = S.SurfaceR(J).Y.ToString
                ST = ST + Part.Length + 2
            Next J
            If MyVER >= 4.2 Then
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.UseAutoSchedule = CBool(Part)
                ST = ST + Part.Length + 2
            End If
            ' UseMultiStage and UseMultiAuto stay local for the pressure-method mapping; RM1 and
            ' RM2 close the first line of this group.
            If MyVER >= 4.5 Then
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                UseMultiStage = CBool(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.Drive_TwoStep_RM1 = CDbl(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.Drive_TwoStep_RM2 = CDbl(Part)
                ST = ST + Part.Length + 2
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                UseMultiAuto = CBool(Part)
                ST = ST + Part.Length + 1
                ' The last two fields of this group are read only to move the cursor past them;
                ' their values are not kept.
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                ST = ST + Part.Length + 2
            End If


            ' From 11.13 the below-grade pressure type sits here, before the pressure table. No
            ' explicit cursor step follows GetTextToCharNew, so that call moves ST past the
            ' delimiter itself, as it does everywhere below.
            If MyVER >= 11.13 Then
                S.DriveType_PressuresBelowGrade = GetTextToCharNew(e, ST, vbCrLf)
            End If
            ' Driving pressure table: a highest-index count on its own line, then one Y,P pair per
            ' line.
            If MyVER >= 4.6 Then
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                I = CInt(Part)
                ST = ST + Part.Length + 2
                ReDim Preserve S.DR_PRESS.Y(I)
                ReDim Preserve S.DR_PRESS.P(I)
                For J = 0 To I Step 1
                    Part = GetTextToChar(e, ST, usel, DIVS, True)
                    S.DR_PRESS.Y(J) = CDbl(Part)
                    ST = ST + Part.Length + 1
                    Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                    S.DR_PRESS.P(J) = CDbl(Part)
                    ST = ST + Part.Length + 2
                Next J
            Else
                ' Older files get a two-point profile running from the top of the first staging's
                ' wall down to top minus wall length L, so DS.Staging(0).MyWall must exist. Only
                ' the Y values are set; the P values keep what S held, or zero in new slots. For
                ' Top 10 and L 15 the points are Y = 10 and Y = -5.
                ReDim Preserve S.DR_PRESS.Y(1)
                ReDim Preserve S.DR_PRESS.P(1)
                S.DR_PRESS.Y(0) = DS.Staging(0).MyWall.Top
                S.DR_PRESS.Y(1) = DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L
            End If
            If MyVER >= 6.0 Then
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.UndrainedAnalysis = CInt(Part)
                ST = ST + Part.Length + 2
            End If
            If MyVER >= 6.12 Then
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.SoilCode_Use = CBool(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.SoilCode_Index = CInt(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.SoilCode_Case = CInt(Part)
                ST = ST + Part.Length + 2
            End If
            ' Clough_Factors ends with DIVS, so for files from 8.0741 it shares the settlement
            ' line that follows. Files from 7.01 up to that version start that line with
            ' SETTL_Calc.
            If MyVER >= 8.0741 Then
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.Clough_Factors = CBool(Part)
                ST = ST + Part.Length + 1
            End If

            ' Six settlement values on one line; older files get fixed defaults, including
            ' Clough_Factors off.
            If MyVER >= 7.01 Then
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.SETTL_Calc = CBool(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.SETTL_DcminF = CDbl(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.SETTL_DsF = CDbl(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.SETTL_nD = CInt(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.SETTL_iFP = CDbl(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.SETTL_Spring_Clough = CBool(Part)
                ST = ST + Part.Length + 2
            Else
                S.SETTL_Calc = True
                S.SETTL_DcminF = 0.35
                S.SETTL_DsF = 1.35
                S.SETTL_nD = 20
                S.SETTL_iFP = 4.5
                S.SETTL_Spring_Clough = False
                S.Clough_Factors = False
            End If
            ' Up to 8.072 the settlement values just read are replaced by the same defaults, so
            ' for those files the fields only keep the cursor aligned.
            If MyVER <= 8.072 Then
                S.SETTL_Calc = True
                S.SETTL_DcminF = 0.35
                S.SETTL_DsF = 1.35
                S.SETTL_nD = 20
                S.SETTL_iFP = 4.5
                S.SETTL_Spring_Clough = False

            End If
            If MyVER >= 9.055 Then
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.SETTL_SupportsArePermanent = CBool(Part)
                ST = ST + Part.Length + 2
            Else
                S.SETTL_SupportsArePermanent = False

            End If


            ' The left and right pore-pressure tables follow the same count-then-pairs layout as
            ' the driving table, with the same two-point wall fallback for older files.
            If MyVER >= 7.01 Then
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                I = CInt(Part)
                ST = ST + Part.Length + 2
                ' Both arrays are resized in one statement, so Y and P share the same bound.
                ReDim Preserve S.UPRESSL.Y(I), S.UPRESSL.P(I)
                For J = 0 To I Step 1
                    Part = GetTextToChar(e, ST, usel, DIVS, True)
                    S.UPRESSL.Y(J) = CDbl(Part)
                    ST = ST + Part.Length + 1
                    Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                    S.UPRESSL.P(J) = CDbl(Part)
                    ST = ST + Part.Length + 2
                Next J
            Else
                ReDim Preserve S.UPRESSL.Y(1)
                ReDim Preserve S.UPRESSL.P(1)
                S.UPRESSL.Y(0) = DS.Staging(0).MyWall.Top
                S.UPRESSL.Y(1) = DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L
            End If
            If MyVER >= 7.01 Then
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                I = CInt(Part)
                ST = ST + Part.Length + 2
                ReDim Preserve S.UPRESSR.Y(I), S.UPRESSR.P(I)

                For J = 0 To I Step 1
                    Part = GetTextToChar(e, ST, usel, DIVS, True)
                    S.UPRESSR.Y(J) = CDbl(Part)
                    ST = ST + Part.Length + 1
                    Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                    S.UPRESSR.P(J) = CDbl(Part)
                    ST = ST + Part.Length + 2
                Next J
            Else
                ReDim Preserve S.UPRESSR.Y(1)
                ReDim Preserve S.UPRESSR.P(1)
                S.UPRESSR.Y(0) = DS.Staging(0).MyWall.Top
                S.UPRESSR.Y(1) = DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L
            End If


            If MyVER >= 7.02 Then
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.EQ_Ru = CDbl(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.EQ_Ubot = CDbl(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.EQ_Utop = CDbl(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.EQ_Zbot = CDbl(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.EQ_Ztop = CDbl(Part)
                ST = ST + Part.Length + 2
            Else
                S.EQ_Ru = 0.0
                S.EQ_Ubot = 0.0
                S.EQ_Utop = 0.0
                S.EQ_Zbot = 0.0
                S.EQ_Ztop = 0.0
            End If
            If MyVER >= 7.03 Then
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.STRIP_UseParatie = CBool(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.STRIP_BETA = CDbl(Part)
                ST = ST + Part.Length + 2
            Else
                S.STRIP_UseParatie = False
                S.STRIP_BETA = 45.0
            End If

            ' Before 7.1 there is a single code entry marked in use. From 7.1 the flag is followed
            ' by a highest-index count and one boolean per line. Each value fills both UseCode and
            ' CodesIsIncluded, and the entry index is its position J.
            If MyVER < 7.1 Then
                S.UseMultipleCodes = False
                S.MultCode.Clear()
                S.MultCode.Add(New MultCodeUse With {.UseCode = True})
            Else
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.UseMultipleCodes = CBool(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                I = CInt(Part)
                ST = ST + Part.Length + 2
                Dim UC(), use() As Boolean
                ReDim UC(I), use(I)
                ' The list is cleared before filling, so reloading a stage does not stack entries.
                S.MultCode.Clear()
                For J = 0 To I Step 1
                    Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                    UC(J) = CBool(Part)
                    use(J) = CBool(Part)
                    Dim NWmult As New MultCodeUse
                    NWmult.UserCodeIndex = J
                    NWmult.UseCode = UC(J)
                    NWmult.CodesIsIncluded = use(J)
                    S.MultCode.Add(NWmult)
                    ST = ST + Part.Length + 2
                Next J
                ' With a single code (count 0), the multiple-code flag is switched off when
                ' S.Mult_Codes(0) is False.
                If I = 0 And (S.UseMultipleCodes = True) Then
                    If S.Mult_Codes(0) = False Then S.UseMultipleCodes = False
                End If
            End If

            ' This global switch runs after the reads above, so it overrides stored values for
            ' settlement, Clough factors and multiple codes.
            If Enable2008Parameters = False Then
                S.SETTL_Calc = False
                S.Clough_Factors = False
                S.UseMultipleCodes = False
            End If

            If MyVER >= 8.064 Then
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.mElasticLoads = CDbl(Part)
                ST = ST + Part.Length + 2
            Else
                S.mElasticLoads = 2.0
            End If
            ' A stored zero or negative factor becomes 2.0, the same value older files get as a
            ' default.
            If S.mElasticLoads <= 0 Then S.mElasticLoads = 2.0
            If MyVER >= 8.092 Then
                Part = GetTextToChar(e, ST, usel, DIVS, True)
                S.Use_Zcut = CBool(Part)
                ST = ST + Part.Length + 1
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.Zcut = CDbl(Part)
                ST = ST + Part.Length + 2
            Else
                S.Use_Zcut = False
                S.Zcut = 0.0
            End If
            ' temp only decides RESIST_KP_EQUATION_DFR for files before 17.1, where True gives
            ' code 3.
            If MyVER >= 8.093 Then
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                temp = CBool(Part)
                ST = ST + Part.Length + 2
            Else
                temp = False
            End If

            ' EQ_UseCodeAx and EQtemp each take a line. The next line holds fifteen values:
            ' fourteen separated by DIVS and the last ending with vbCrLf.
            If MyVER >= 8.095 Then
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.EQ_UseCodeAx = CBool(Part)
                ST = ST + Part.Length + 2
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                EQtemp = CBool(Part)
                ST = ST + Part.Length + 2

                ' From here many fields are cut with IndexOf and Substring, and the cursor moves
                ' by the raw text length, so number formatting does not shift it. A missing
                ' delimiter makes IndexOf return -1, and Substring then throws.
                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_AutoDisplacement = CBool(Part)
                ST = ST + Part.Length + 1

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_aHbase = CDbl(Part)
                ST = ST + Part.Length + 1

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_S = CDbl(Part)
                ST = ST + Part.Length + 1

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_R = CDbl(Part)
                ST = ST + Part.Length + 1


                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_Gamma = CDbl(Part)
                ST = ST + Part.Length + 1

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_kH = CDbl(Part)
                ST = ST + Part.Length + 1

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_Kv_UH = CDbl(Part)
                ST = ST + Part.Length + 1


                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_Kv_DH = CDbl(Part)
                ST = ST + Part.Length + 1

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_ZS = CDbl(Part)
                ST = ST + Part.Length + 1

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_DXallowDes = CDbl(Part)
                ST = ST + Part.Length + 1

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_VmaxByAmax = CDbl(Part)
                ST = ST + Part.Length + 1

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_aMax = CDbl(Part)
                ST = ST + Part.Length + 1

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_Tc = CDbl(Part)
                ST = ST + Part.Length + 1

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_Fo = CDbl(Part)
                ST = ST + Part.Length + 1


                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_vMax = CDbl(Part)
                ST = ST + Part.Length + 2
            Else
                ' Defaults for older files: scale factors S, R and Gamma at 1.0, everything else
                ' zero or off.
                S.EQ_UseCodeAx = False
                EQtemp = False
                S.EQ_AutoDisplacement = False
                S.EQ_aHbase = 0
                S.EQ_S = 1.0
                S.EQ_R = 1.0
                S.EQ_Gamma = 1.0
                S.EQ_kH = 0.0
                S.EQ_Kv_UH = 0.0
                S.EQ_Kv_DH = 0.0
                S.EQ_ZS = 0.0
                S.EQ_DXallowDes = 0.0
                S.EQ_VmaxByAmax = 0.0
                S.EQ_aMax = 0.0
                S.EQ_Tc = 0.0
                S.EQ_Fo = 0.0
                S.EQ_vMax = 0.0
            End If

            If MyVER >= 8.096 Then
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_SoilType = Part
                ST = ST + Part.Length + 2
            Else
                ' Older files reset EQ_CodeIndex to 0, replacing any value read in the 4.3 block,
                ' and the soil type becomes the text None.
                S.EQ_CodeIndex = 0
                S.EQ_SoilType = "None"
            End If
            If MyVER >= 8.097 Then
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_St = CDbl(Part)
                ST = ST + Part.Length + 2
            Else
                S.EQ_St = 1.0
            End If
            If MyVER >= 8.103 Then
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.UseNetWaterForceMethod = CBool(Part)
                ST = ST + Part.Length + 2
            Else
                S.UseNetWaterForceMethod = True
            End If

            If MyVER >= 8.104 Then
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.Use50PerCentLimitStiffProfiles = CBool(Part)
                ST = ST + Part.Length + 2
            Else
                S.Use50PerCentLimitStiffProfiles = True
            End If

            If MyVER >= 8.107 Then
                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_WallIsRigid = CBool(Part)
                ST = ST + Part.Length + 1

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_Rmethod = CInt(Part)
                ST = ST + Part.Length + 1

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_ITA_alpha = CDbl(Part)
                ST = ST + Part.Length + 1

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_ITA_beta = CDbl(Part)
                ST = ST + Part.Length + 1

                ' EQ_ITA_Us closes the first line of this group; the wall-inertia flags and
                ' EQ_Hwall follow on a second line.
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_ITA_Us = CDbl(Part)
                ST = ST + Part.Length + 2

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_UseWallInertia = CBool(Part)
                ST = ST + Part.Length + 1

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_UseCustomHwall = CBool(Part)
                ST = ST + Part.Length + 1


                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_Hwall = CDbl(Part)
                ST = ST + Part.Length + 2
            Else
                S.EQ_WallIsRigid = False
                S.EQ_Rmethod = 0
                S.EQ_ITA_alpha = 0
                S.EQ_ITA_beta = 0
                S.EQ_ITA_Us = 0
                S.EQ_UseWallInertia = False
                S.EQ_UseCustomHwall = False
                S.EQ_Hwall = 1.0
            End If

            If MyVER >= 8.109 Then
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.IncludeInReport = CBool(Part)
                ST = ST + Part.Length + 2
            Else
                S.IncludeInReport = True
            End If
            If MyVER >= 8.112 Then
                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.Use_UserTiebackGEOFS = CBool(Part)
                ST = ST + Part.Length + 1
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.FS_TiebackGEO = CDbl(Part)
                ST = ST + Part.Length + 2
            Else
                S.Use_UserTiebackGEOFS = False
                S.FS_TiebackGEO = 2.0
            End If
            If MyVER >= 8.123 Then
                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.UseElasticityRigidityEquations = CBool(Part)
                ST = ST + Part.Length + 1
                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.UseMaxPassivePressure = CBool(Part)
                ST = ST + Part.Length + 1
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.PassiveMaxPressure = CDbl(Part)
                ST = ST + Part.Length + 2
            Else
                S.UseElasticityRigidityEquations = False
                S.UseMaxPassivePressure = False
                ' The default passive cap depends on the unit system. System 1 gets 3.0. Any other
                ' starts at 150.0 and is scaled by UnitConvert(1).S over UnitConvert(UnitSystem -
                ' 1).S. For UnitSystem 2 both indices are 1, so the ratio is 1 and the cap stays
                ' 150.0. If the lookup throws, for example on an index outside UnitConvert, the
                ' cap is reset to 150.0.
                If DS.ProjectInfo.UnitSystem = 1 Then
                    S.PassiveMaxPressure = 3.0
                Else
                    S.PassiveMaxPressure = 150.0
                    Try
                        S.PassiveMaxPressure *= (UnitConvert(1).S / UnitConvert(DS.ProjectInfo.UnitSystem - 1).S)
                    Catch ex As Exception
                        S.PassiveMaxPressure = 150.0
                    End Try

                End If

            End If
            If MyVER >= 8.124 Then
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.EQ_kFlag = CInt(Part)
                ST = ST + Part.Length + 2
            Else
                S.EQ_kFlag = -1
            End If

            If MyVER >= 8.129 Then
                Part = GetTextToChar(e, ST, usel, vbCrLf, True)
                S.PARATIE_UseConventionalFS = CBool(Part)
                ST = ST + Part.Length + 2
            Else
                S.PARATIE_UseConventionalFS = False

            End If
            ' Whatever was read above, the stage leaves with this flag False; the read for files
            ' from 8.129 only keeps the cursor in step.
            S.PARATIE_UseConventionalFS = False
            If MyVER >= 8.135 Then
                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.SETTL_RAT_CANT = CDbl(Part)
                ST = ST + Part.Length + 1
                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.SETTL_RAT_SUP_INPLACE = CDbl(Part)
                ST = ST + Part.Length + 1
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.SETTL_RAT_SUP_REMOVED = CDbl(Part)
                ST = ST + Part.Length + 2
            Else
                S.SETTL_RAT_CANT = 1.0
                S.SETTL_RAT_SUP_INPLACE = 0.85
                S.SETTL_RAT_SUP_REMOVED = 1.1
            End If
            If MyVER >= 8.138 Then
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.UseLongTermConditions = CBool(Part)
                ST = ST + Part.Length + 2
            Else
                S.UseLongTermConditions = False
            End If

            ' WasFixedKp is kept for the Kp equation choice at the end.
            If MyVER >= 8.139 Then
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                WasFixedKp = CBool(Part)
                ST = ST + Part.Length + 2
            Else
                WasFixedKp = False
            End If
            If MyVER >= 8.143 Then
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.WedgeSettings.UseWedgeOptimization = CBool(Part)
                ST = ST + Part.Length + 2
            Else
                S.WedgeSettings.UseWedgeOptimization = True
            End If

            If MyVER >= 8.145 Then
                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.UseWallKaC = CBool(Part)
                ST = ST + Part.Length + 1
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.UseWallKpC = CBool(Part)
                ST = ST + Part.Length + 2
            Else
                S.UseWallKaC = False
                S.UseWallKpC = False
            End If

            ' A zero strip angle, whether read from the file or left unset, becomes 45.
            If S.STRIP_BETA = 0.0 Then S.STRIP_BETA = 45.0

            ' For files up to 8.145, an elastic-loads factor of exactly 2.0 becomes 1.0. A file
            ' older than 8.064 gets the 2.0 default and so ends at 1.0. An 8.1 file storing 0 is
            ' first lifted to 2.0 and then also ends at 1.0, while a stored 1.5 is kept.
            If S.mElasticLoads = 2.0 And MyVER <= 8.145 Then S.mElasticLoads = 1.0
            ' STRIP_UseParatie is forced on for the same files, replacing any value read in the
            ' 7.03 block.
            If MyVER <= 8.145 Then
                S.STRIP_UseParatie = True
            End If


            ' Eight wedge values on one line: two force flags, then step, maximum and minimum for
            ' the active side, and the same three for the passive side.
            If MyVER >= 8.163 Then
                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.WedgeSettings.Wedge_ForceACT = CBool(Part)
                ST = ST + Part.Length + 1
                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.WedgeSettings.Wedge_ForcePAS = CBool(Part)
                ST = ST + Part.Length + 1

                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.WedgeSettings.Wedge_ACT_DX = CDbl(Part)
                ST = ST + Part.Length + 1
                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.WedgeSettings.Wedge_ACTmax = CDbl(Part)
                ST = ST + Part.Length + 1
                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.WedgeSettings.Wedge_ACTmin = CDbl(Part)
                ST = ST + Part.Length + 1
                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.WedgeSettings.Wedge_PAS_DX = CDbl(Part)
                ST = ST + Part.Length + 1
                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.WedgeSettings.Wedge_PASmax = CDbl(Part)
                ST = ST + Part.Length + 1
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.WedgeSettings.Wedge_PASmin = CDbl(Part)
                ST = ST + Part.Length + 2
            Else
                S.WedgeSettings.Wedge_ForceACT = False
                S.WedgeSettings.Wedge_ForcePAS = False
                ' WEDGE_ADJUST_FOR_LIMITS is set again by the 10.102 block further down, which
                ' decides its final value.
                S.WedgeSettings.WEDGE_ADJUST_FOR_LIMITS = True
                S.WedgeSettings.Wedge_ACT_DX = 0.25
                S.WedgeSettings.Wedge_ACTmax = 1.25
                S.WedgeSettings.Wedge_ACTmin = 0.75
                S.WedgeSettings.Wedge_PAS_DX = 0.25
                S.WedgeSettings.Wedge_PASmax = 1.25
                S.WedgeSettings.Wedge_PASmin = 0.75
            End If

            ' These three later-version wedge fields are stored here, between the 8.163 and 8.164
            ' fields, and must stay in this position.
            If MyVER >= 11.16 Then
                S.WedgeSettings.WedgeAnalysisType = GetTextToCharNew(e, ST, vbCrLf)
            Else
                S.WedgeSettings.WedgeAnalysisType = 0
            End If

            If MyVER >= 12.24 Then
                S.WedgeSettings.UsePressureRatingMethod = GetTextToCharNew(e, ST, vbCrLf)
            Else
                S.WedgeSettings.UsePressureRatingMethod = False

            End If

            If MyVER >= 12.54 Then
                S.WedgeSettings.UseDistributionAngleActive = GetTextToCharNew(e, ST, vbCrLf)
                ' UseDistributionAngleActive and THETA each occupy their own line.
                S.WedgeSettings.THETA = GetTextToCharNew(e, ST, vbCrLf)
            Else
                S.WedgeSettings.UseDistributionAngleActive = False
                S.WedgeSettings.THETA = 45.0
            End If
            If MyVER >= 8.164 Then
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.UseDifferentCenterWaterEL = CBool(Part)
                ST = ST + Part.Length + 2
            Else
                S.UseDifferentCenterWaterEL = False
            End If

            If MyVER >= 8.175 Then
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.OptionStoreIntermediateSlopes = CBool(Part)
                ST = ST + Part.Length + 2
            Else
                S.OptionStoreIntermediateSlopes = False
            End If
            ' Files before 8.168 get slope stability analysis off. Newer ones keep the value S
            ' already holds, since no field is read for it here.
            If MyVER < 8.168 Then
                S.AnalyzeSlopeStability = False
            End If


            If MyVER >= 8.187 Then
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.IncludeWallFrictionForClays = CBool(Part)
                ST = ST + Part.Length + 2
            Else
                S.IncludeWallFrictionForClays = False
            End If

            If MyVER >= 8.19 Then
                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                S.SlopeCharacterize = CInt(Part)
                ST = ST + Part.Length + 1
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.FSslopeMinSuggested = CDbl(Part)
                ST = ST + Part.Length + 2
            Else
                S.SlopeCharacterize = 0
                S.FSslopeMinSuggested = -1.0
            End If

            ' The structural tieback flag becomes TiebackSTRmode 1 or 0; from 12.72 a stored mode
            ' read later replaces it. Older files take FS_TiebackSTR from
            ' Project3D.Tiebacks(0).AllSTR, which needs at least one tieback there.
            If MyVER >= 9.05 Then
                tempI = e.IndexOf(DIVS, ST)
                Part = e.Substring(ST, tempI - ST)
                UseTiebackSTR = CBool(Part)
                ST = ST + Part.Length + 1
                S.TiebackSTRmode = 0
                If UseTiebackSTR = True Then S.TiebackSTRmode = 1
                tempI = e.IndexOf(vbCrLf, ST)
                Part = e.Substring(ST, tempI - ST)
                S.FS_TiebackSTR = CDbl(Part)
                ST = ST + Part.Length + 2
            Else
                UseTiebackSTR = False
                S.FS_TiebackSTR = Project3D.Tiebacks(0).AllSTR
                S.TiebackSTRmode = 0
            End If

            ' There are three layouts. Up to 9.051 there are no fields, only defaults. Above that
            ' and up to 11.01, an axial flag and a beam flag share one line, with the beam flag
            ' mapping to WallBeamAnalysisType 1 or 0. After 11.01 only the axial flag is stored;
            ' from 11.02 the beam type itself is read further on.
            If MyVER <= 9.051 Then
                S.Calculate_AxialGEO = False
                S.AxialGeoIsCalculated = False
                S.WallBeamAnalysisType = 0

            Else
                If MyVER <= 11.01 Then
                    tempI = e.IndexOf(DIVS, ST)
                    Part = e.Substring(ST, tempI - ST)
                    S.Calculate_AxialGEO = CBool(Part)
                    ST = ST + Part.Length + 1
                    tempI = e.IndexOf(vbCrLf, ST)
                    Part = e.Substring(ST, tempI - ST)
                    WasBeamAnalysis = CBool(Part)
                    If WasBeamAnalysis = True Then
                        S.WallBeamAnalysisType = 1
                    Else
                        S.WallBeamAnalysisType = 0
                    End If

                    ST = ST + Part.Length + 2
                Else
                    S.Calculate_AxialGEO = CBool(GetTextToCharNew(e, ST, vbCrLf))
                End If
            End If

            If MyVER >= 10.003 Then

                ' The trapezoid flag and its top percent share one line.
                S.EQ_UseCustomTrapezoid = CBool(GetTextToCharNew(e, ST, DIVS))
                S.EQ_TrapTopPercent = CDbl(GetTextToCharNew(e, ST, vbCrLf))

            Else
                S.EQ_UseCustomTrapezoid = False
                ' 200/3 gives a default top percent of about 66.667.
                S.EQ_TrapTopPercent = 200.0 / 3.0
            End If

            If MyVER >= 10.101 Then
                S.Drive_KaTrap_UseHdefinition = CBool(GetTextToCharNew(e, ST, vbCrLf))
            Else

                ' Files before 10.101 drop the UseKaTrap flag read near the start, so they cannot
                ' map to pressure method 3. A 10.2 file with the flag set still maps to 3.
                UseKaTrap = False
            End If

            If MyVER >= 10.102 Then
                S.WedgeSettings.WEDGE_ADJUST_FOR_LIMITS = CBool(GetTextToCharNew(e, ST, vbCrLf))
            Else
                S.WedgeSettings.WEDGE_ADJUST_FOR_LIMITS = True
            End If

            If MyVER >= 11.006 Then
                S.EQ_HydroDynamic_UsePressures = CBool(GetTextToCharNew(e, ST, vbCrLf))
                S.EQ_IgnoreFreeWaterHydrodynamic = CBool(GetTextToCharNew(e, ST, vbCrLf))
            Else
                S.EQ_HydroDynamic_UsePressures = False
                S.EQ_IgnoreFreeWaterHydrodynamic = False
            End If

            If MyVER >= 11.02 Then
                S.WallBeamAnalysisType = GetTextToCharNew(e, ST, vbCrLf)
                S.WallBeam_NegativeMomentPercent = GetTextToCharNew(e, ST, vbCrLf)
            Else
                S.WallBeam_NegativeMomentPercent = 20.0
            End If

            If MyVER >= 11.03 Then
                ' UseAdaptive stays local for the method mapping. It and the next three values
                ' share a line, then the pressure method and mKa each take one.
                UseAdaptive = CBool(GetTextToCharNew(e, ST, DIVS))
                S.Drive_AdaptiveApparent_HtriangType = GetTextToCharNew(e, ST, DIVS)
                S.Drive_AdaptiveApparent_HsupBot = GetTextToCharNew(e, ST, DIVS)
                S.Drive_AdaptiveApparent_HsupTop = GetTextToCharNew(e, ST, vbCrLf)
                S.Drive_AdaptiveApparent_PressureMethod = GetTextToCharNew(e, ST, vbCrLf)
                S.Drive_AdaptiveApparent_mKa = GetTextToCharNew(e, ST, vbCrLf)
            Else
                UseAdaptive = False
                S.Drive_AdaptiveApparent_HtriangType = Drive_AdaptiveApparent_HtriangType_PercentSupport
                ' Math.Round(2/3, 3) gives 0.667 for both support fractions.
                S.Drive_AdaptiveApparent_HsupTop = Math.Round(2.0 / 3.0, 3)
                S.Drive_AdaptiveApparent_HsupBot = Math.Round(2.0 / 3.0, 3)
                S.Drive_AdaptiveApparent_PressureMethod = 0
                S.Drive_AdaptiveApparent_mKa = 1.3
            End If


            If MyVER >= 11.19 Then
                S.Drive_AdaptiveApparent_UsePeckForSu = CBool(GetTextToCharNew(e, ST, vbCrLf))
            Else
                S.Drive_AdaptiveApparent_UsePeckForSu = False
            End If

            If MyVER >= 12.32 Then
                S.Drive_AdaptiveApparent_mHthrust = CDbl(GetTextToCharNew(e, ST, vbCrLf))
            Else
                ' Without a stored thrust factor, this copies Drive_TwoStep_RM1, which the 4.5
                ' block read or which keeps the value S already had.
                S.Drive_AdaptiveApparent_mHthrust = S.Drive_TwoStep_RM1
            End If


            If MyVER >= 11.05 Then
                S.Resist_IgnorePassiveForEmbedmentDepth = CBool(GetTextToCharNew(e, ST, DIVS))
                S.Resist_IgnorePasssiveDepth = GetTextToCharNew(e, ST, vbCrLf)
                UseDepthFSpas = GetTextToCharNew(e, ST, vbCrLf)
            Else
                S.Resist_IgnorePassiveForEmbedmentDepth = False
                S.Resist_IgnorePasssiveDepth = 2.0
                UseDepthFSpas = False
                ' Default ignore depth is 2.0 when UnitSystem is 1 or less, and 0.5 otherwise.
                If DS.ProjectInfo.UnitSystem > 1 Then S.Resist_IgnorePasssiveDepth = 0.5
            End If

            If MyVER >= 11.05 Then
                ' Resist pressure table: the same highest-index count followed by Y,P pairs; older
                ' files get the two-point wall fallback.
                I = CInt(GetTextToCharNew(e, ST, vbCrLf))
                ReDim Preserve S.RES_PRESS.Y(I), S.RES_PRESS.P(I)
                For J = 0 To I Step 1
                    S.RES_PRESS.Y(J) = GetTextToCharNew(e, ST, DIVS)
                    S.RES_PRESS.P(J) = CDbl(GetTextToCharNew(e, ST, vbCrLf))
                Next J
            Else
                ReDim Preserve S.RES_PRESS.Y(1)
                ReDim Preserve S.RES_PRESS.P(1)
                S.RES_PRESS.Y(0) = DS.Staging(0).MyWall.Top
                S.RES_PRESS.Y(1) = DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L
            End If

            If MyVER >= 11.06 Then
                ' isPin stays local and selects resist method 5 for files before 12.83.
                isPin = CBool(GetTextToCharNew(e, ST, vbCrLf))
                S.RES_PassiveSlopeSettings.DepthToStart = GetTextToCharNew(e, ST, DIVS)
                S.RES_PassiveSlopeSettings.PressureStart = GetTextToCharNew(e, ST, DIVS)
                S.RES_PassiveSlopeSettings.PassiveSlope = GetTextToCharNew(e, ST, DIVS)
                S.RES_PassiveSlopeSettings.PassiveSlopeBelowGWT = CDbl(GetTextToCharNew(e, ST, vbCrLf))
            Else
                isPin = False
                S.RES_PassiveSlopeSettings.DepthToStart = 0.0
                S.RES_PassiveSlopeSettings.PressureStart = 0.0
                S.RES_PassiveSlopeSettings.PassiveSlope = 0.0
                S.RES_PassiveSlopeSettings.PassiveSlopeBelowGWT = 0.0
            End If
            If MyVER >= 11.13 Then
                S.Drive_ActiveSlopeSettingsBelowGrade.PressureStart = GetTextToCharNew(e, ST, DIVS)
                S.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope = GetTextToCharNew(e, ST, DIVS)
                S.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT = CDbl(GetTextToCharNew(e, ST, vbCrLf))
            Else
                S.Drive_ActiveSlopeSettingsBelowGrade.PressureStart = 0.0
                S.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope = 0.0
                S.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT = 0.0
            End If

            If MyVER >= 12.32 Then
                S.Drive_ActiveSlopeSettingsBelowGrade.UseH = CBool(GetTextToCharNew(e, ST, DIVS))
                S.Drive_ActiveSlopeSettingsBelowGrade.mH = CDbl(GetTextToCharNew(e, ST, vbCrLf))
            Else
                S.Drive_ActiveSlopeSettingsBelowGrade.UseH = False
                S.Drive_ActiveSlopeSettingsBelowGrade.mH = S.Drive_TwoStep_RM1
            End If


            If MyVER >= 11.14 Then
                S.CALTRANS_Settings.AssumeNegativeDisplacementAtBase = CBool(GetTextToCharNew(e, ST, DIVS))
                S.CALTRANS_Settings.mTopStrut = CDbl(GetTextToCharNew(e, ST, DIVS))
                S.CALTRANS_Settings.MultiplyTopStrutForce = CBool(GetTextToCharNew(e, ST, DIVS))
                S.CALTRANS_Settings.NegPercentDX = CDbl(GetTextToCharNew(e, ST, vbCrLf))
                ' Inside the 11.14 block, files from 12.65 add a second line with the water-level
                ' option and its value; other files get defaults.
                If MyVER >= 12.65 Then
                    S.CALTRANS_Settings.OptModifyWL2 = CBool(GetTextToCharNew(e, ST, DIVS))
                    S.CALTRANS_Settings.WLbyVAL = CDbl(GetTextToCharNew(e, ST, vbCrLf))
                Else
                    S.CALTRANS_Settings.OptModifyWL2 = False
                    S.CALTRANS_Settings.WLbyVAL = 8.0
                End If
            Else
                S.CALTRANS_Settings.AssumeNegativeDisplacementAtBase = False
                S.CALTRANS_Settings.mTopStrut = 1.15
                S.CALTRANS_Settings.MultiplyTopStrutForce = False
                S.CALTRANS_Settings.NegPercentDX = 15.0
                S.CALTRANS_Settings.OptModifyWL2 = False
                S.CALTRANS_Settings.WLbyVAL = 8.0
            End If


            If MyVER >= 11.17 Then
                S.CALTRANS_Settings.UseCantileverDeflectionMethod = CBool(GetTextToCharNew(e, ST, DIVS))
                S.CALTRANS_Settings.DoFixDepthPercent = GetTextToCharNew(e, ST, vbCrLf)
            Else
                S.CALTRANS_Settings.UseCantileverDeflectionMethod = False
                S.CALTRANS_Settings.DoFixDepthPercent = 25
            End If


            ' Both calculators are rebuilt from the project info for every file, the second
            ' created with the True argument. From 11.16 each then reads its own fields from e,
            ' active first, and moves ST.
            S.ActiveCFS = New ActivePassivePressureCalculator(DS.ProjectInfo)
            S.PassiveCFS = New ActivePassivePressureCalculator(DS.ProjectInfo, True)
            If MyVER >= 11.16 Then
                S.ActiveCFS.FromString(e, ST, DIVS, MyVER, DS.ProjectInfo)
                S.PassiveCFS.FromString(e, ST, DIVS, MyVER, DS.ProjectInfo)
            End If

            S.ArchingSettingsNL = New ArchingEquationsLEM
            If MyVER >= 12.05 Then
                ' The helper readers take their arguments in different orders, here cursor before
                ' text; each call must keep the order its reader expects.
                S.ArchingSettingsNL.FromString(ST, e, DIVS, MyVER)
            End If


            S.UseRowesMomentReduction = False
            If MyVER >= 12.07 Then
                S.UseRowesMomentReduction = CBool(GetTextToCharNew(e, ST, vbCrLf))
            End If

            If MyVer >= 12.08 Then
                ' Newer files build an empty corrosion object and let it read its own fields;
                ' older ones use the constructor that takes the unit system.
                S.SheetPileCorrosionSettings = New SheetPileCorrosion
                S.SheetPileCorrosionSettings.FromString(e, MyVER, DIVS, ST)
            Else
                S.SheetPileCorrosionSettings = New SheetPileCorrosion(DS.ProjectInfo.UnitSystem)

            End If



            If MyVER >= 12.19 Then
                S.Drive_PressureMethod = CInt(GetTextToCharNew(e, ST, vbCrLf))
            Else
                ' For files before 12.19, the old flags are checked in turn and the last True one
                ' wins. From highest priority: KaTrap 3, MultiStage 5, EQTip 2, SSI 6, MultiAuto
                ' 4, Adaptive 7, FixedEQ 1, and 0 otherwise. With WasFixedEQ and UseEQTip both
                ' True, the result is 2.
                S.Drive_PressureMethod = 0
                If WasFreeEQ = True Then S.Drive_PressureMethod = 0
                If WasFixedEQ = True Then S.Drive_PressureMethod = 1
                If UseAdaptive = True Then S.Drive_PressureMethod = 7
                If UseMultiAuto = True Then S.Drive_PressureMethod = 4
                If WasSSI = True Then S.Drive_PressureMethod = 6
                If UseEQTip = True Then S.Drive_PressureMethod = 2
                If UseMultiStage = True Then S.Drive_PressureMethod = 5
                If UseKaTrap = True Then S.Drive_PressureMethod = 3
            End If
            ' The comparison is strict, so a file marked exactly 12.2 gets the 0.5 default.
            If MyVER > 12.2 Then
                S.Drive_KaKoRat = CDbl(GetTextToCharNew(e, ST, vbCrLf))
            Else
                S.Drive_KaKoRat = 0.5

            End If


            ' Seismic pressure table, with the same layout and wall fallback as the other pressure
            ' tables.
            If MyVER >= 12.25 Then

                I = CInt(GetTextToCharNew(e, ST, vbCrLf))
                ReDim Preserve S.EQ_Press.Y(I), S.EQ_Press.P(I)
                For J = 0 To I Step 1
                    S.EQ_Press.Y(J) = GetTextToCharNew(e, ST, DIVS)
                    S.EQ_Press.P(J) = CDbl(GetTextToCharNew(e, ST, vbCrLf))
                Next J
            Else
                ReDim Preserve S.EQ_Press.Y(1)
                ReDim Preserve S.EQ_Press.P(1)
                S.EQ_Press.Y(0) = DS.Staging(0).MyWall.Top
                S.EQ_Press.Y(1) = DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L
            End If


            If MyVER >= 12.26 Then
                ' Drive_Use3D and RES_Use3D share a line.
                S.Drive_Use3D = GetTextToCharNew(e, ST, DIVS)
                S.RES_Use3D = CBool(GetTextToCharNew(e, ST, vbCrLf))
            Else
                S.Drive_Use3D = False
                S.RES_Use3D = False
            End If

            If MyVER >= 12.27 Then
                S.Drive_3DUseSimpleWedge = GetTextToCharNew(e, ST, vbCrLf)
            Else

                S.Drive_3DUseSimpleWedge = True
            End If


            ' A stored -1 leaves the basal method list empty; any other value becomes the equation
            ' of a single method. Older files append one method using the standard equation.
            If MyVER >= 12.61 Then
                Dim X As Integer = GetTextToCharNew(e, ST, vbCrLf)
                S.BasalFS_Methods.Clear()
                If X = -1 Then
                    'nada
                Else
                    S.BasalFS_Methods.Add(New BasalFSmethod(0))
                    S.BasalFS_Methods(0).BasalFS_equation = X
                End If
            Else
                S.BasalFS_Methods.Add(New BasalFSmethod(0))
                S.BasalFS_Methods(0).BasalFS_equation = BASALFS_Equation_Standard
            End If
            If MyVER >= 12.72 Then
                ' This stored mode replaces the one derived from the tieback flag earlier.
                S.TiebackSTRmode = GetTextToCharNew(e, ST, vbCrLf)
            End If


            S.Use_FS_Circular = False
            If MyVER >= 12.78 Then
                S.Use_FS_Circular = GetTextToCharNew(e, ST, vbCrLf)
            End If


            S.CircularFS_SlopeMethod = 0
            If MyVER >= 12.8 Then
                S.CircularFS_SlopeMethod = GetTextToCharNew(e, ST, vbCrLf)
            End If


            If MyVER >= 12.83 Then
                S.Resist_PressureMethod = GetTextToCharNew(e, ST, vbCrLf)
            Else
                ' Older files map the kept flags, and the last True one wins. From highest
                ' priority: UseAut 3, UseDepthFSpas 4, isPin 5, B3 2, B1 0, B2 1. With B1 and B3
                ' both True, the result is 2; with none True, the method keeps its prior value.
                If B2 Then S.Resist_PressureMethod = 1
                If B1 Then S.Resist_PressureMethod = 0
                If B3 Then S.Resist_PressureMethod = 2
                If isPin Then S.Resist_PressureMethod = 5
                If UseDepthFSpas Then S.Resist_PressureMethod = 4
                If UseAut Then S.Resist_PressureMethod = 3
            End If

            If MyVER >= 12.85 Then
                ' From 12.85 the list read above is cleared and rebuilt. The stored count is the
                ' highest index, each BasalFSmethod reads its own fields, and a negative count
                ' leaves the list empty.
                Dim X As Integer = GetTextToCharNew(e, ST, vbCrLf)
                S.BasalFS_Methods.Clear()
                If X >= 0 Then
                    For xx As Integer = 0 To X Step 1
                        Dim BMH As New BasalFSmethod(0)
                        BMH.FromString(e, ST, DIVS, MyVer)
                        S.BasalFS_Methods.Add(BMH)
                    Next
                End If
            End If

            If MyVer >= 17.02 Then
                S.UseBaseResistanceInToeFS = GetTextToCharNew(e, ST, vbCrLf)
            Else
                S.UseBaseResistanceInToeFS = False
            End If


            If MyVer >= 17.06 Then
                S.IncludeWallWeight = GetTextToCharNew(e, ST, vbCrLf)
            Else
                S.IncludeWallWeight = False
            End If

            ' The flag is reset first, so files before 17.1 end with the tip-wedge check off.
            S.Use_FS_TipWedge = False
            If Myver >= 17.1 Then
                S.RESIST_KP_EQUATION_DFR = GetTextToCharNew(e, ST, vbCrLf)
                S.Use_FS_TipWedge = GetTextToCharNew(e, ST, vbCrLf)
            Else
                ' Old files pick the Kp equation code: WasFixedKp gives 1, or 2 when EQtemp is
                ' also True; temp overrides both with 3; otherwise the code is 0.
                S.RESIST_KP_EQUATION_DFR = 0
                If WasFixedKp Then
                    If EQtemp Then
                        S.RESIST_KP_EQUATION_DFR = 2
                    Else
                        S.RESIST_KP_EQUATION_DFR = 1
                    End If
                End If
                If temp Then
                    S.RESIST_KP_EQUATION_DFR = 3
                End If
            End If

            ' There are no defaults here: files before 17.19 leave both interaction values as S
            ' already had them.
            If Myver >= 17.19 Then
                S.UsePassiveInteractionFactor = GetTextToCharNew(e, ST, DIVS)
                S.DeadManInteractionFactor = CDbl(GetTextToCharNew(e, ST, vbCrLf))
            End If

            If Myver >= 17.21 Then
                S.EQ_UseAutoActiveSearchFX_EQ = GetTextToCharNew(e, ST, vbCrLf)
            Else
                S.EQ_UseAutoActiveSearchFX_EQ = True
            End If
            If Myver >= 17.22 Then
                S.UseSlopeAutoSearchStartSurface = GetTextToCharNew(e, ST, vbCrLf)
                ' The start surface reads its own fields into the existing object; older files get
                ' a fresh SurfaceLine.
                S.SlopeAutoSearchStart.FromString(e, DIVS, ST, MyVer)
            Else
                S.UseSlopeAutoSearchStartSurface = False
                S.SlopeAutoSearchStart = New SurfaceLine
            End If

            If Myver >= 17.23 Then
                S.EQ_MO_TO_ROCK = GetTextToCharNew(e, ST, vbCrLf)
            Else
                S.EQ_MO_TO_ROCK = False
            End If

            ' A fresh options object is made every time, so older files get its constructor
            ' defaults.
            S.MinPressureOpts = New MinDrivingPressures
            If MyVer >= 17.24 Then
                S.MinPressureOpts.FromString(e, MyVer, DIVS, ST)
            End If
            S.Use_FS_ROT_NETMETHOD = False
            If MyVer >= 18.09 Then
                S.Use_FS_ROT_NETMETHOD = GetTextToCharNew(e, ST, vbCrLf)
            End If


            If MyVER >= 18.1 Then
                ' From here the settings go to the instance running the method (Me), not to S;
                ' they reach S only when the caller passes that same instance. The default
                ' softening depth is 2.0 for UnitSystem 1 or less and 1.0 otherwise.
                Me.RES_UsePassiveSofteningCohesion = GetTextToCharNew(e, ST, vbCrLf)
                Me.RES_PassiveSofteningDepth = GetTextToCharNew(e, ST, vbCrLf)
            Else
                Me.RES_UsePassiveSofteningCohesion = False
                Me.RES_PassiveSofteningDepth = 2.0
                If DS.ProjectInfo.UnitSystem > 1 Then Me.RES_PassiveSofteningDepth = 1.0
            End If

            ' The roller list is cleared and refilled for every version. RollerListFromString
            ' receives MyVER and the cursor, and a Nothing result leaves the list empty.
            RollerCompact.Clear()
            Dim RC As List(Of MOD_Compaction_Pressures.RollerLoad) = MOD_Compaction_Pressures.RollerLoad.RollerListFromString(e, ST, MyVER, DIVS)
            If RC IsNot Nothing Then
                RollerCompact.AddRange(RC)
            End If


            If MyVER >= 19.03 Then
                ' Three FE values share a line. Older files default to arc-length control on,
                ' custom tolerance off and a tolerance of 0.03.
                Me.UseArcLengthControl = GetTextToCharNew(e, ST, DIVS)
                Me.UseCustomFEtolerance = GetTextToCharNew(e, ST, DIVS)
                Me.FE_ConvergeTolerance = GetTextToCharNew(e, ST, vbCrLf)
            Else
                Me.UseArcLengthControl = True
                Me.UseCustomFEtolerance = False
                Me.FE_ConvergeTolerance = 0.03
            End If
            If MyVER >= 19.08 Then
                Me.FE_InitialSubStepIncrement = GetTextToCharNew(e, ST, DIVS)
                Me.FE_SubStepRelativeTolerance = GetTextToCharNew(e, ST, vbCrLf)
            Else
                Me.FE_InitialSubStepIncrement = 0.1
                Me.FE_SubStepRelativeTolerance = 0.03
            End If

            If MyVER >= 19.1 Then
                Me.Drive_TwoStep_PERCENT = GetTextToCharNew(e, ST, vbCrLf)
            Else
                Me.Drive_TwoStep_PERCENT = 50
            End If

            If MyVER >= 19.12 Then
                Me.WallConditions = GetTextToCharNew(e, ST, vbCrLf)
            Else
                Me.WallConditions = WallConditions_General
            End If
            If MyVER >= 19.21 Then
                Me.PerformConsolidation = GetTextToCharNew(e, ST, vbCrLf)
            Else

                Me.PerformConsolidation = False
            End If

            If MyVER >= 20.1 Then
                Dim CharStart, CharEnd, STADD As Integer
                CharStart = ST
                ' Wave settings are an XML block. If a DAGGER_SYMBOL follows ST, the text passed
                ' on stops one character before it and ST resumes two characters after it. With
                ' the symbol at index 500, the text ends at 498 and ST becomes 502. Otherwise the
                ' closing tag ends the block and is included, and ST skips two more characters.
                ' With the tag starting at 500, its 22 characters give CharEnd 522 and ST 524. One
                ' of the two markers must follow ST.
                CharEnd = e.IndexOf(DAGGER_SYMBOL, CharStart)
                If CharEnd < 0 Then
                    CharEnd = e.IndexOf("</WaveAnalysisOptions>", CharStart)
                    CharEnd = CharEnd + "</WaveAnalysisOptions>".Length
                    STADD = CharEnd
                Else
                    STADD = CharEnd - 1
                End If

                Part = e.Substring(CharStart, STADD - CharStart)
                WaveSettings.readXMLString(Part)
                ST = CharEnd + 2
            End If

            If MyVER >= 20.15 Then
                ' There is no default branch, so older files keep the instance's current equation.
                Bearing_Capacity_Equation = GetTextToCharNew(e, ST, vbCrLf)
            End If

            If MyVER >= 20.18 Then

                UseCustomFSpiles = GetTextToCharNew(e, ST, vbCrLf)
                FS_PILE_SHAFT = GetTextToCharNew(e, ST, vbCrLf)
                FS_PILE_BEARING = GetTextToCharNew(e, ST, vbCrLf)
                PileSTRcode = GetTextToCharNew(e, ST, vbCrLf)
            Else
                ' Older files default to custom pile factors on, shaft and bearing factors of 3,
                ' and a structural code of -1.
                UseCustomFSpiles = True
                FS_PILE_SHAFT = 3
                FS_PILE_BEARING = 3
                PileSTRcode = -1
            End If
            If MyVER >= 11.05 Then
                ' Files from 11.05 end the record with one more line, read only to step past it.
                Part = GetTextToCharNew(e, ST, vbCrLf)
            End If
            ' The returned offset is the first character after this stage's record, where the
            ' caller continues.
            Return ST
        End Function
    End Class
End Module
End Namespace
