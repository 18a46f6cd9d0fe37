' Rebuilds a SlopeSearch record from one delimited text block in a saved project, starting at a
' given character offset and returning the offset just past what it consumed. Fields are read in a
' fixed order. DIVS separates values within a line, and CR LF ends a line. Each group of fields
' added in a later file version is read only when MyVer reaches that version's threshold.
' Otherwise the group gets hard-coded defaults, so older files still load. Some values are
' corrected after reading, or derived from legacy flags, based on MyVer and the project's unit
' system.
Imports Newtonsoft.Json
Imports System.Text.Json
Imports System.Windows.Forms
Imports Clipper2Lib
Imports DeepEx2.MODprojectInfo
Imports System
Imports netDxf

Imports DevExpress.XtraPrinting.Native.ExportOptionsPropertiesNames

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    ''' <summary>
    ''' Fills s in place. nST is the offset where the record's text begins in e. The order of reads
    ''' must match the order the writer emitted, because each value is found only by its position
    ''' after the previous one.
    ''' </summary>
    Function String_ToSlopeSearch(ByRef s As SlopeSearch, ByRef e As String, ByRef nST As Integer, ByRef MyVer As Double, _
                                  ByRef DIVS As String, ByRef MyI As ProjectInformation) As Integer

        ' c is the running cursor into e. After each read it moves past the value text plus its
        ' delimiter: 1 character for DIVS, 2 for CR LF, which is why a few steps add 2.
        Dim c As Integer = nST
        Dim tx As String
        ' f is the last valid index of e and is passed as the upper search bound to GetTextToChar.
        Dim f As Integer = e.Length - 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        ' CDbl, CInt and CBool convert with the current culture and throw InvalidCastException on
        ' text they cannot parse, so a malformed field aborts the whole load.
        s.A_act = CDbl(tx)
        c = c + tx.Length + 1
        tx = GetTextToChar(e, c, f, DIVS, True)
        s.A_pas = CDbl(tx)
        c = c + tx.Length + 1


        tx = GetTextToChar(e, c, f, DIVS, True)
        s.DX = CDbl(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.IncludeAct = CBool(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.IncludePas = CBool(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.nIter = CInt(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.nMIN = CDbl(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.nR = CInt(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.nX = CInt(tx)
        c = c + tx.Length + 1


        tx = GetTextToChar(e, c, f, DIVS, True)
        s.nY = CInt(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.R_FinType = CInt(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.R_StartType = CInt(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.Rf_EL = CDbl(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.Rf_StrP = CDbl(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.Rs_FromBot = CDbl(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.Rs_FromSub = CDbl(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.SUP_Type = CInt(tx)
        c = c + tx.Length + 1
        ' The SUP_Type value is still read so the cursor stays aligned. For files at or below 8.15
        ' it is then replaced with 2, whatever was stored.
        If (MyVer <= 8.15) Then
            s.SUP_Type = 2
        End If

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.TOL = CDbl(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.Type = CInt(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.UseWallShear = CBool(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.UseWallVult = CBool(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.VER_Ndiv = CInt(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.VER_Type = CInt(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.xL = CDbl(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.xR = CDbl(tx)
        c = c + tx.Length + 1

        tx = GetTextToChar(e, c, f, DIVS, True)
        s.yB = CDbl(tx)
        c = c + tx.Length + 1

        ' yT is the last value on its line, so the search stops at CR LF and the cursor skips both
        ' characters.
        tx = GetTextToChar(e, c, f, vbCrLf, True)
        s.yT = CDbl(tx)
        c = c + tx.Length + 2

        ' Post-read correction for files up to 8.186 whose project unit system is 2 or higher. For
        ' example, at MyVer 8.18 with UnitSystem 2 and a stored DX of 10.0, DX becomes 1.0. A
        ' stored DX of 4.0 is kept.
        If (MyVer <= 8.186) Then
            If (MyI.UnitSystem >= 2) Then
                If (s.DX >= 5.0) Then
                    s.DX = 1.0
                End If
            End If
        End If

        ' The three L3D values form one line that exists only from version 4.0. Older files leave
        ' these fields as they were in s.
        If (MyVer >= 4.0) Then
            tx = GetTextToChar(e, c, f, DIVS, True)
            s.L3D_Type = CInt(tx)
            c = c + tx.Length + 1

            tx = GetTextToChar(e, c, f, DIVS, True)
            s.L3D_Ymin = CDbl(tx)
            c = c + tx.Length + 1

            tx = GetTextToChar(e, c, f, vbCrLf, True)
            s.L3D_Yplus = CDbl(tx)
            c = c + tx.Length + 2
        End If

        ' This local is a separate stored flag from s.UseSingleRadius. It is not kept on s. It
        ' exists only to derive CenterSearchMethod for files older than 12.7.
        Dim UseSingleRadius As Boolean

        If (MyVer >= 8.155) Then
            tx = GetTextToChar(e, c, f, DIVS, True)
            s.Rotation = CDbl(tx)
            c = c + tx.Length + 1

            tx = GetTextToChar(e, c, f, DIVS, True)
            ' Two consecutive boolean fields are read here. The first goes to the local, the
            ' second to s.UseSingleRadius, so both must stay in this order.
            UseSingleRadius = CBool(tx)
            c = c + tx.Length + 1

            tx = GetTextToChar(e, c, f, DIVS, True)
            s.UseSingleRadius = CBool(tx)
            c = c + tx.Length + 1

            tx = GetTextToChar(e, c, f, DIVS, True)
            s.Option_IncreaseBaseShearDueToTiebacks = CBool(tx)
            c = c + tx.Length + 1

            tx = GetTextToChar(e, c, f, vbCrLf, True)
            s.rSingle = CDbl(tx)
            c = c + tx.Length + 2
        Else
            ' Defaults for files before 8.155. The local flag is False, which later pushes the
            ' derived CenterSearchMethod toward 0 or 2.
            s.Rotation = 0.0
            UseSingleRadius = False
            s.UseSingleRadius = False
            s.rSingle = 40.0
            s.Option_IncreaseBaseShearDueToTiebacks = False
        End If

        If (MyVer >= 8.156) Then
            tx = GetTextToChar(e, c, f, DIVS, True)
            s.MP_FSinitial = CDbl(tx)
            c = c + tx.Length + 1

            tx = GetTextToChar(e, c, f, DIVS, True)
            s.MP_LamdaZero = CDbl(tx)
            c = c + tx.Length + 1

            tx = GetTextToChar(e, c, f, DIVS, True)
            s.MP_mEXP = CDbl(tx)
            c = c + tx.Length + 1

            tx = GetTextToChar(e, c, f, vbCrLf, True)
            s.MP_vEXP = CDbl(tx)
            c = c + tx.Length + 2
        Else
            ' Defaults for files before 8.156, when the four MP values were not stored.
            s.MP_FSinitial = 1.0
            s.MP_LamdaZero = 0.0
            s.MP_mEXP = 1.0
            s.MP_vEXP = 1.0
        End If
        Dim i As Integer

        Dim UseExactRadious As Boolean
        If (MyVer >= 8.166) Then
            ' From here the parsing uses IndexOf and Substring directly instead of GetTextToChar.
            ' If the expected delimiter is absent, IndexOf returns -1 and Substring throws
            ' ArgumentOutOfRangeException.
            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            ' As with UseSingleRadius, this local flag is read only to derive CenterSearchMethod
            ' for files older than 12.7.
            UseExactRadious = CBool(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.UseExactRadius = CBool(tx)
            c = c + tx.Length + 1

            ' UseRadiiPoints ends its line. The next four values, Xc through DZZ, form their own
            ' line, and the radius and point values after them form a third line.
            i = e.IndexOf(vbCrLf, c)
            tx = e.Substring(c, i - c)
            s.UseRadiiPoints = CBool(tx)
            c = c + tx.Length + 2


            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.Xc = CDbl(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.Yc = CDbl(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.DXX = CDbl(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(vbCrLf, c)
            tx = e.Substring(c, i - c)
            s.DZZ = CDbl(tx)
            c = c + tx.Length + 2

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.R_Start = CDbl(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.R_Fin = CDbl(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.RPstart.X = CDbl(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.RPstart.Y = CDbl(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.RPfinish.X = CDbl(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(vbCrLf, c)
            tx = e.Substring(c, i - c)
            s.RPfinish.Y = CDbl(tx)
            c = c + tx.Length + 2

        Else
            ' Defaults for files before 8.166. Center, radii and the two radius points get fixed
            ' placeholder geometry.
            UseExactRadious = False
            s.UseExactRadius = False
            s.UseRadiiPoints = False
            s.Xc = 0.0
            s.Yc = 20.0
            s.R_Start = 10.0
            s.R_Fin = 20.0
            s.DXX = 10.0
            s.DZZ = 10.0
            s.RPstart.X = 0.0
            s.RPstart.Y = -10.0
            s.RPfinish.X = 0.0
            s.RPfinish.Y = -20.0
        End If

        ' Tension crack settings, stored from 8.173 as one line of four values.
        If (MyVer >= 8.173) Then
            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.UseTensionCrack = CBool(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.Crack_FillWithWater = CBool(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.Crack_Auto = CBool(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(vbCrLf, c)
            tx = e.Substring(c, i - c)
            s.Crack_Depth = CDbl(tx)
            c = c + tx.Length + 2
        Else
            s.UseTensionCrack = False
            ' Files older than 8.173 get Crack_FillWithWater True, even though UseTensionCrack
            ' defaults to False.
            s.Crack_FillWithWater = True
            s.Crack_Auto = False
            s.Crack_Depth = 0.0
        End If


        ' Block analysis settings, stored from 8.174 as a division count plus the X,Y of two
        ' points on one line.
        If (MyVer >= 8.174) Then
            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.UseBlockAnalysis = CBool(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.BL_Ndiv = CInt(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.BL_PT1.X = CDbl(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.BL_PT1.Y = CDbl(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.BL_PT2.X = CDbl(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(vbCrLf, c)
            tx = e.Substring(c, i - c)
            s.BL_PT2.Y = CDbl(tx)
            c = c + tx.Length + 2
        Else
            s.UseBlockAnalysis = False
            s.BL_Ndiv = 1
            s.BL_PT1.X = -20.0
            s.BL_PT2.X = 20.0
            s.BL_PT1.Y = -10.0
            s.BL_PT2.Y = -10.0
        End If

        ' Sweep settings, stored from 8.175: two doubles, two booleans and two integer counts, in
        ' that order.
        If (MyVer >= 8.175) Then
            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.Sweep_Act = CDbl(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.Sweep_Pas = CDbl(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.Sweep_ActUse = CBool(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.Sweep_PasUse = CBool(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(DIVS, c)
            tx = e.Substring(c, i - c)
            s.Sweep_ActN = CInt(tx)
            c = c + tx.Length + 1

            i = e.IndexOf(vbCrLf, c)
            tx = e.Substring(c, i - c)
            s.Sweep_PasN = CInt(tx)
            c = c + tx.Length + 2
        Else
            s.Sweep_Act = 5.0
            s.Sweep_Pas = 5.0
            s.Sweep_ActUse = False
            s.Sweep_PasUse = False
            s.Sweep_ActN = 5
            s.Sweep_PasN = 5
        End If


        ' UseUserSurface occupies a whole line by itself from 8.176.
        If MyVer >= 8.176 Then
            i = e.IndexOf(vbCrLf, c)
            tx = e.Substring(c, i - c)
            s.UseUserSurface = CBool(tx)
            c = c + tx.Length + 2
        Else
            s.UseUserSurface = False
        End If

        ' From 8.184 one boolean line is read through GetTextToChar, so the cursor is advanced
        ' here by its length plus 2.
        If MyVer >= 8.184 Then
            tx = GetTextToChar(e, c, f, vbCrLf, True)
            s.SoilNails_UseQskinTests = CBool(tx)
            c = c + tx.Length + 2
        Else
            s.SoilNails_UseQskinTests = False
        End If

        ' Values from 9.043 onward are read with GetTextToCharNew. After those reads this function
        ' does not advance c itself.
        If (MyVer >= 9.043) Then
            s.SoilNails_CalculateMobilizationFromIteration = CBool(GetTextToCharNew(e, c, DIVS))
            s.SoilNails_MobilizationInteractionFactor = CDbl(GetTextToCharNew(e, c, DIVS))
            s.SoilsNails_MinMobilizationFactor = CDbl(GetTextToCharNew(e, c))
        Else
            s.SoilNails_CalculateMobilizationFromIteration = False
            s.SoilNails_MobilizationInteractionFactor = 0.0
            s.SoilsNails_MinMobilizationFactor = 50.0
        End If

        If MyVer >= 10.008 Then
            s.IncludeWallPulloutResistance = CBool(GetTextToCharNew(e, c, vbCrLf))
        Else
            s.IncludeWallPulloutResistance = False
        End If

        ' From 11.002 MP_ApplyForceCorrectionsForNails is a line by itself. It is followed by one
        ' line holding the AUTO settings, ForceTolerance and ExamineForceTol.
        If MyVer >= 11.002 Then
            s.MP_ApplyForceCorrectionsForNails = CBool(GetTextToCharNew(e, c, vbCrLf))
            s.AUTO_Use = CBool(GetTextToCharNew(e, c, DIVS))
            s.AUTO_DXi = CDbl(GetTextToCharNew(e, c, DIVS))
            s.AUTO_DYi = CDbl(GetTextToCharNew(e, c, DIVS))
            s.AUTO_nP = CInt(GetTextToCharNew(e, c, DIVS))
            s.AUTO_XLmin = CDbl(GetTextToCharNew(e, c, DIVS))
            s.AUTO_XLmax = CDbl(GetTextToCharNew(e, c, DIVS))
            s.AUTO_XRmin = CDbl(GetTextToCharNew(e, c, DIVS))
            s.AUTO_XRmax = CDbl(GetTextToCharNew(e, c, DIVS))
            s.AUTO_MaxIter = CInt(GetTextToCharNew(e, c, DIVS))
            s.ForceTolerance = CDbl(GetTextToCharNew(e, c, DIVS))
            s.ExamineForceTol = CBool(GetTextToCharNew(e, c, vbCrLf))
        Else
            s.AUTO_Use = False
            s.AUTO_DXi = 1.0
            s.AUTO_DYi = 1.0
            s.AUTO_nP = 5
            s.AUTO_XLmin = -100.0
            s.AUTO_XLmax = -50.0
            s.AUTO_XRmin = 50.0
            s.AUTO_XRmax = 100.0
            s.AUTO_MaxIter = 500
            s.ForceTolerance = 10.0
            s.ExamineForceTol = True
        End If

        ' From 12.7 the method code is stored directly. For older files it is derived from the two
        ' legacy local flags: single radius with exact radius gives 1, single only gives 3, exact
        ' only gives 0, and neither gives 2. For example, a 12.5 file with UseSingleRadius True
        ' and UseExactRadious False gets 3. A file older than 8.155 always gets 2 or 0, and a file
        ' older than 8.166 also has the exact flag False, so it gets 2.
        If (MyVer >= 12.7) Then
            s.CenterSearchMethod = CInt(GetTextToCharNew(e, c, vbCrLf))
        Else
            If UseSingleRadius Then
                If UseExactRadious Then
                    s.CenterSearchMethod = 1
                Else
                    s.CenterSearchMethod = 3
                End If
            Else
                If UseExactRadious Then
                    s.CenterSearchMethod = 0
                Else
                    s.CenterSearchMethod = 2
                End If
            End If
        End If


        ' The tieback-shear factor pair, stored from 12.71 on one line. Older files get 0.50 with
        ' the option turned off.
        If MyVer >= 12.71 Then
            s.UseFactorForTiebackShear = CBool(GetTextToCharNew(e, c, DIVS))
            s.FactorTiebackShear = CDbl(GetTextToCharNew(e, c, vbCrLf))
        Else
            s.UseFactorForTiebackShear = False
            s.FactorTiebackShear = 0.50
        End If

        ' Defaults are assigned before the version check, so files older than 12.85 keep False and
        ' no text is consumed for this field.
        s.IgnoreTiebackNormalAtWall = False
        If MyVer >= 12.85 Then
            s.IgnoreTiebackNormalAtWall = CBool(GetTextToCharNew(e, c, vbCrLf))
        End If

        ' Same pattern as above: False unless the file is at least 12.92, in which case one line
        ' is read.
        s.UseAvailableNailShearMethod = False
        If MyVer >= 12.92 Then
            s.UseAvailableNailShearMethod = CBool(GetTextToCharNew(e, c, vbCrLf))
        End If

        ' The three defaults apply to every file below 20.27. From 20.27 they are overwritten from
        ' a single line in the order ForceUltimateWallShear, LimitNegativeAngle, NegAngLim.
        s.LimitNegativeAngle = True
        s.NegAngLim = 185.0
        s.ForceUltimateWallShear = False

        If (MyVer >= 20.27) Then
            s.ForceUltimateWallShear = CBool(GetTextToCharNew(e, c, DIVS))
            s.LimitNegativeAngle = CBool(GetTextToCharNew(e, c, DIVS))
            s.NegAngLim = CDbl(GetTextToCharNew(e, c, vbCrLf))
        End If
        

        ' The returned offset lets the caller continue parsing whatever follows this record in e.
        Return c
    End Function

End Module
End Namespace
