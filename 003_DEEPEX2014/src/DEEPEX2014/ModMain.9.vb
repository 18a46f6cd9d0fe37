' Converts stored sheet piles, struts, steel beams, supports, surcharges, line loads, groundwater
' data, flow nets, slope points and project extents between unit systems. Each routine multiplies
' every field in place by a factor from a UnitConversion. When DoRound is set, it then rounds to
' the precision that the same object holds or to a fixed number of decimals. Conversion of a value
' always comes before its rounding, so rounding acts on the new units. Per-stage arrays are walked
' with an inclusive upper index taken from the caller or the design section. The module also
' writes and reads one line of statistics settings, and it detects or swaps the decimal separator
' in number text.
Namespace DEEPEX2014
Partial Module ModMain


    ''' <summary>
    ''' Area, inertia and section modulus are scaled by their own factor divided by U.L. For
    ''' example, with U.A = 6 and U.L = 2, an A of 10 becomes 30. The plate dimensions use the plain
    ''' dimension factor U.D.
    ''' </summary>
    Public Sub ModifyUnits_SheetPile(ByRef S As MOD_SheetPiles.SheetPile, U As UnitConversion, DoRound As Boolean)
        S.b *= U.D
        S.h *= U.D
        S.Tf *= U.D
        S.Tw *= U.D
        S.A *= (U.A / U.L)
        S.Ixx *= (U.I / U.L)
        S.Sxx *= (U.Sx / U.L)
        ' Both the conversion and the rounding test for a positive value, so a zero or negative
        ' Zxx is left exactly as stored.
        If S.Zxx > 0 Then S.Zxx *= (U.Sx / U.L)
        S.W *= U.W
        If DoRound Then
            S.b = Math.Round(S.b, U.rD)
            S.h = Math.Round(S.h, U.rD)
            S.Tf = Math.Round(S.Tf, U.rD)
            S.Tw = Math.Round(S.Tw, U.rD)
            S.A = Math.Round(S.A, U.rA)
            S.Ixx = Math.Round(S.Ixx, U.rI)
            S.Sxx = Math.Round(S.Sxx, U.rSx)
            If S.Zxx > 0 Then S.Zxx = Math.Round(S.Zxx, U.rSx)
            S.W = Math.Round(S.W, U.rW)
        End If
    End Sub

    ''' <summary>
    ''' The strut's section data sits in S.BM and is converted field by field like a steel beam. The
    ''' strut's own forces Fall and Fmax use the force factor, and its lengths Lb and Hspace use U.L
    ''' rather than U.D.
    ''' </summary>
    Public Sub ModifyUnits_SteelStrut(ByRef S As MOD_Struts.Strut, U As UnitConversion, DoRound As Boolean)
        S.BM.bf *= U.D
        S.BM.D *= U.D
        S.BM.k *= U.D
        S.BM.rT *= U.D
        S.BM.rX *= U.D
        S.BM.rY *= U.D
        S.BM.T *= U.D
        S.BM.tf *= U.D
        S.BM.tP *= U.D
        S.BM.tw *= U.D
        S.BM.A *= U.A
        ' Yield stress uses the stress factor U.fc and is rounded with U.rfc.
        S.BM.Fy *= U.fc
        S.Fall *= U.F
        S.Fmax *= U.F
        S.BM.Ixx *= U.I
        S.BM.Iyy *= U.I
        S.BM.J *= U.I
        ' A section modulus is an inertia over a distance, so its factor is U.I / U.D. For
        ' example, U.I = 16 and U.D = 2 give a factor of 8.
        S.BM.Sxx *= (U.I / U.D)
        S.BM.Syy *= (U.I / U.D)
        S.BM.Zxx *= (U.I / U.D)
        S.BM.Zyy *= (U.I / U.D)
        S.Lb *= U.L
        S.Hspace *= U.L
        S.BM.W *= U.W
        S.BM.E *= U.E
        ' The warping constant has dimension length to the sixth power, so with U.D = 2 it is
        ' multiplied by 64.
        S.BM.Cw *= U.D ^ 6
        If DoRound Then
            S.BM.bf = Math.Round(S.BM.bf, U.rD)
            S.BM.D = Math.Round(S.BM.D, U.rD)
            S.BM.k = Math.Round(S.BM.k, U.rD)
            S.BM.rT = Math.Round(S.BM.rT, U.rD)
            S.BM.rX = Math.Round(S.BM.rX, U.rD)
            S.BM.rY = Math.Round(S.BM.rY, U.rD)
            S.BM.T = Math.Round(S.BM.T, U.rD)
            S.BM.tf = Math.Round(S.BM.tf, U.rD)
            S.BM.tP = Math.Round(S.BM.tP, U.rD)
            S.BM.tw = Math.Round(S.BM.tw, U.rD)
            S.BM.A = Math.Round(S.BM.A, U.rA)
            ' Cw is rounded to a fixed single decimal here, while ModifyUnits_SteelBeam uses U.rI
            ' * 2 decimals.
            S.BM.Cw = Math.Round(S.BM.Cw, 1)
            S.BM.Fy = Math.Round(S.BM.Fy, U.rfc)
            S.Fall = Math.Round(S.Fall, U.rF)
            S.Fmax = Math.Round(S.Fmax, U.rF)
            S.BM.Ixx = Math.Round(S.BM.Ixx, U.rI)
            S.BM.Iyy = Math.Round(S.BM.Iyy, U.rI)
            S.BM.J = Math.Round(S.BM.J, U.rI)
            S.BM.Sxx = Math.Round(S.BM.Sxx, U.rSx)
            S.BM.Syy = Math.Round(S.BM.Syy, U.rSx)
            S.BM.Zxx = Math.Round(S.BM.Zxx, U.rSx)
            S.BM.Zyy = Math.Round(S.BM.Zyy, U.rSx)
            S.Lb = Math.Round(S.Lb, U.rL)
            S.Hspace = Math.Round(S.Hspace, U.rL)
            S.BM.W = Math.Round(S.BM.W, U.rW)
            S.BM.E = Math.Round(S.BM.E, U.rE)
        End If
    End Sub

    ''' <summary>
    ''' Converts the same steel section fields as the strut routine. It also converts the elastic
    ''' and plastic moments and the composite data: concrete area, rebar area, composite inertias,
    ''' Ec and the two strengths. Those added fields are converted but not rounded.
    ''' </summary>
    Public Sub ModifyUnits_SteelBeam(ByRef S As MOD_SteelBeams.SteelBeam, U As UnitConversion, DoRound As Boolean)
        S.bf *= U.D
        S.D *= U.D
        S.k *= U.D
        S.rT *= U.D
        S.rX *= U.D
        S.rY *= U.D
        S.T *= U.D
        S.tf *= U.D
        S.tP *= U.D
        S.tw *= U.D
        S.A *= U.A
        S.Fy *= U.fc
        S.Ixx *= U.I
        S.Iyy *= U.I
        S.J *= U.I
        S.Sxx *= (U.I / U.D)
        S.Syy *= (U.I / U.D)
        S.Zxx *= (U.I / U.D)
        S.Zyy *= (U.I / U.D)
        S.W *= U.W
        S.E *= U.E
        S.Cw *= U.D ^ 6
        S.Mel_xx *= U.M
        S.Mel_yy *= U.M
        S.Mpls_xx *= U.M
        S.Mpls_yy *= U.M
        '
        S.Ac *= U.A
        S.Asr *= U.A
        '
        S.Ic_xx *= U.I
        S.Ic_yy *= U.I
        '
        S.Ec *= U.fc
        S.FyRebar *= U.fc
        S.fc *= U.fc
        If DoRound Then
            S.bf = Math.Round(S.bf, U.rD)
            S.D = Math.Round(S.D, U.rD)
            S.k = Math.Round(S.k, U.rD)
            S.rT = Math.Round(S.rT, U.rD)
            S.rX = Math.Round(S.rX, U.rD)
            S.rY = Math.Round(S.rY, U.rD)
            S.T = Math.Round(S.T, U.rD)
            S.tf = Math.Round(S.tf, U.rD)
            S.tP = Math.Round(S.tP, U.rD)
            S.tw = Math.Round(S.tw, U.rD)
            S.A = Math.Round(S.A, U.rA)
            S.Cw = Math.Round(S.Cw, U.rI * 2)
            S.Fy = Math.Round(S.Fy, U.rfc)
            S.Ixx = Math.Round(S.Ixx, U.rI)
            S.Iyy = Math.Round(S.Iyy, U.rI)
            S.J = Math.Round(S.J, U.rI)
            S.Sxx = Math.Round(S.Sxx, U.rSx)
            S.Syy = Math.Round(S.Syy, U.rSx)
            S.Zxx = Math.Round(S.Zxx, U.rSx)
            S.Zyy = Math.Round(S.Zyy, U.rSx)
            S.W = Math.Round(S.W, U.rW)
            S.E = Math.Round(S.E, U.rE)
        End If
    End Sub

    ''' <summary>
    ''' nST is the last stage index, and the per-stage arrays are read from 0 to nST inclusive.
    ''' ConvertTemp decides whether temperatures change at all, and ConvertToC picks the direction.
    ''' The other arguments are only read, not changed.
    ''' </summary>
    Public Sub ModifyUnits_Supports(ByRef S As MOD_Supports.Support, U As UnitConversion, DoRound As Boolean, ByRef nST As Integer, ByRef ConvertTemp As Boolean, ByRef ConvertToC As Boolean)
        S.Z *= U.L
        S.X *= U.L
        S.Lfix *= U.L
        S.Lfree *= U.L
        S.LuH *= U.L
        S.LuV *= U.L
        S.S *= U.L
        ' Kx and kT are scaled as force per displacement per length, using U.Dx for displacement.
        ' kROT is scaled as force over length, and BaseSubgradeReaction as force over length
        ' cubed.
        S.Kx *= (U.F / (U.Dx * U.L))
        S.kROT *= (U.F / U.L)
        S.kT *= (U.F / (U.Dx * U.L))
        S.EA *= U.F
        ' EI combines the modulus and inertia factors, e.g. U.E = 3 and U.I = 4 give 12.
        S.EI *= (U.E * U.I)
        S.FSP_MAX *= U.F
        S.FSP_MIN *= U.F
        S.BaseSubgradeReaction *= (U.F / U.L ^ 3)
        S.MinEccentricity *= U.D
        S.MinEccentricityY *= U.D
        If DoRound Then
            S.MinEccentricity = Math.Round(S.MinEccentricity, U.rD)
            S.MinEccentricityY = Math.Round(S.MinEccentricityY, U.rD)
        End If
        Dim I As Integer
        Dim m As Integer
        ' Any exception inside the loop, such as a stage array shorter than nST + 1, ends the loop
        ' silently. Later indices and the arrays after the failing one are then left unconverted.
        Try
            ' m keeps nST for the temperature loops below, which run outside this Try.
            m = nST
            For I = 0 To m
                S.Prestress(I) *= U.F
                S.Pall(I) *= U.F
                S.Pthermal(I) *= U.F
                S.PallGEO(I) *= U.F
                S.PallSTR(I) *= U.F
                S.Pult(I) *= U.F
                S.PultGEO(I) *= U.F
                S.PultSTR(I) *= U.F
                S.Fx(I) *= U.F
                S.FxBasic(I) *= U.F
                S.wL(I) *= U.S
                S.PaccidentH(I) *= U.F
                S.PaccidentY(I) *= U.F
            Next
        Catch ex As Exception
        End Try
        ' Temperatures go through conversion functions instead of a factor. They are not protected
        ' by a Try, so a Temperature array shorter than m + 1 throws to the caller.
        If ConvertTemp = True Then
            If ConvertToC Then
                For I = 0 To m
                    S.Temperature(I) = Temperature_ConvertFtoC(S.Temperature(I))
                Next
            Else
                For I = 0 To m
                    S.Temperature(I) = Temperature_ConvertCtoF(S.Temperature(I))
                Next
            End If
            If DoRound Then
                For I = 0 To m
                    ' Temperatures are rounded to a fixed two decimals, whatever the precision
                    ' settings in U.
                    S.Temperature(I) = Math.Round(S.Temperature(I), 2)
                Next
            End If
        End If

        If DoRound Then
            S.Z = Math.Round(S.Z, U.rL)
            S.X = Math.Round(S.X, U.rL)
            S.Lfix = Math.Round(S.Lfix, U.rL)
            S.Lfree = Math.Round(S.Lfree, U.rL)
            S.LuH = Math.Round(S.LuH, U.rL)
            S.LuV = Math.Round(S.LuV, U.rL)
            S.S = Math.Round(S.S, U.rL)
            ' The three stiffnesses use fixed decimal counts of 3, 5 and 8 instead of a precision
            ' from U.
            S.Kx = Math.Round(S.Kx, 3)
            S.kROT = Math.Round(S.kROT, 5)
            S.kT = Math.Round(S.kT, 8)
            S.EA = Math.Round(S.EA, U.rF)
            ' The decimal count is the product of the two precisions, so rE = 2 and rI = 3 round
            ' EI to 6 decimals.
            S.EI = Math.Round(S.EI, U.rE * U.rI)
            S.FSP_MAX = Math.Round(S.FSP_MAX, U.rF)
            S.FSP_MIN = Math.Round(S.FSP_MIN, U.rF)
            ' Subgrade reaction keeps two more decimals than forces, e.g. 4 when U.rF is 2.
            S.BaseSubgradeReaction = Math.Round(S.BaseSubgradeReaction, U.rF + 2)
            ' Rounding of the stage arrays is guarded the same way as their conversion, so an
            ' error here also stops silently at the failing element.
            Try
                m = nST
                For I = 0 To m
                    S.Prestress(I) = Math.Round(S.Prestress(I), U.rF)
                    S.Pall(I) = Math.Round(S.Pall(I), U.rF)
                    S.Pthermal(I) = Math.Round(S.Pthermal(I), U.rF)
                    S.PallSTR(I) = Math.Round(S.PallSTR(I), U.rF)
                    S.PallGEO(I) = Math.Round(S.PallGEO(I), U.rF)
                    S.Pult(I) = Math.Round(S.Pult(I), U.rF)
                    S.PultGEO(I) = Math.Round(S.PultGEO(I), U.rF)
                    S.PultSTR(I) = Math.Round(S.PultSTR(I), U.rF)
                    S.Fx(I) = Math.Round(S.Fx(I), U.rF)
                    S.FxBasic(I) = Math.Round(S.FxBasic(I), U.rF)
                    S.wL(I) = Math.Round(S.wL(I), 3)
                    S.PaccidentH(I) = Math.Round(S.PaccidentH(I), U.rF)
                    S.PaccidentY(I) = Math.Round(S.PaccidentY(I), U.rF)
                Next
            Catch ex As Exception
            End Try

        End If
    End Sub

    ''' <summary>
    ''' The stage count from DS is used as an inclusive upper index, so S.Q must hold at least
    ''' StagesN + 1 entries. There is no Try, so a shorter array throws before the fixed positions
    ''' are converted.
    ''' </summary>
    Public Sub ModifyUnits_Surcharges(ByRef S As MOD_StripSurcharges.Surcharge, U As UnitConversion, DoRound As Boolean, ByRef DS As MOD_DesignSectionClass.DesignSection)
        Dim StagesN As Integer = DS.GetNumberOfStages()
        Dim I As Integer
        For I = 0 To StagesN
            ' Stage load intensities use the pressure factor U.S, and their elevations use U.L.
            S.Q(I).qX1 *= U.S
            S.Q(I).qX2 *= U.S
            S.Q(I).qZ1 *= U.S
            S.Q(I).qZ2 *= U.S
            S.Q(I).Z1 *= U.L
            S.Q(I).Z2 *= U.L

        Next
        '
        S.XkeepBack *= U.L
        S.X1 *= U.L
        S.X2 *= U.L
        S.Z1 *= U.L
        S.Z2 *= U.L
        '
        '
        If DoRound Then
            For I = 0 To StagesN
                S.Q(I).qX1 = Math.Round(S.Q(I).qX1, U.rS)
                S.Q(I).qX2 = Math.Round(S.Q(I).qX2, U.rS)
                S.Q(I).qZ1 = Math.Round(S.Q(I).qZ1, U.rS)
                S.Q(I).qZ2 = Math.Round(S.Q(I).qZ2, U.rS)
                S.Q(I).Z1 = Math.Round(S.Q(I).Z1, U.rL)
                S.Q(I).Z2 = Math.Round(S.Q(I).Z2, U.rL)
            Next
            '
            S.XkeepBack = Math.Round(S.XkeepBack, U.rL)
            S.X1 = Math.Round(S.X1, U.rL)
            S.X2 = Math.Round(S.X2, U.rL)
            S.Z1 = Math.Round(S.Z1, U.rL)
            S.Z2 = Math.Round(S.Z2, U.rL)
        End If
    End Sub

    ''' <summary>
    ''' Line load intensities are force per length, scaled by U.F / U.L and rounded to a fixed 3
    ''' decimals.
    ''' </summary>
    Public Sub ModifyUnits_LineLoads(ByRef L As MOD_LineLoads.LineLoad, U As UnitConversion, DoRound As Boolean, ByRef DS As MOD_DesignSectionClass.DesignSection)
        Dim StagesN As Integer
        ' DS may be Nothing. In that case the stage count comes from the upper bound of
        ' L.IsActive, which assumes Px, Pz and Z are at least that long.
        If DS IsNot Nothing Then StagesN = DS.GetNumberOfStages() Else StagesN = L.IsActive.GetUpperBound(0)
        Dim I As Integer
        For I = 0 To StagesN
            L.Px(I) *= (U.F / U.L)
            L.Pz(I) *= (U.F / U.L)
            L.Z(I) *= U.L
        Next
        L.X = (L.X * U.L)
        If DoRound Then
            For I = 0 To StagesN
                L.Px(I) = Math.Round(L.Px(I), 3)
                L.Pz(I) = Math.Round(L.Pz(I), 3)
                ' Stage elevations keep one more decimal than the length precision, while the
                ' single X position uses U.rL.
                L.Z(I) = Math.Round(L.Z(I), U.rL + 1)
            Next
            L.X = Math.Round(L.X, U.rL)
        End If
    End Sub

    ''' <summary>
    ''' The g value takes its own factor U.g and precision U.rg, and both coordinates are lengths.
    ''' </summary>
    Public Sub ModifyUnits_GroundWater(ByRef GW As MODwater.GroundWater, ByRef U As UnitConversion, ByVal DoRound As Boolean)
        GW.g *= U.g
        GW.X *= U.L
        GW.Y *= U.L
        If DoRound Then
            GW.g = Math.Round(GW.g, U.rg)
            GW.X = Math.Round(GW.X, U.rL)
            GW.Y = Math.Round(GW.Y, U.rL)
        End If
    End Sub

    ''' <summary>
    ''' Converts the stage water levels first. It then hands any custom surface to that object's own
    ''' ModifyUnits with the same U and DoRound.
    ''' </summary>
    Public Sub ModifyUnits_GroundWaterStageData(ByRef GW As MODwater.GroundWaterStageData, ByRef U As UnitConversion, ByVal DoRound As Boolean)
        GW.Z *= U.L
        GW.Zexc *= U.L
        If DoRound Then
            GW.Z = Math.Round(GW.Z, U.rL)
            GW.Zexc = Math.Round(GW.Zexc, U.rL)
        End If
        ' A failure inside the custom surface conversion is swallowed, so the levels converted
        ' above stay converted.
        Try
            If GW.CustomSurface IsNot Nothing Then
                GW.CustomSurface.ModifyUnits(U, DoRound)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Walks every node of the two-dimensional flow-net grid over both upper bounds. Heads and
    ''' coordinates use U.L, pore pressure u uses U.S, and permeabilities use U.Dx.
    ''' </summary>
    Public Sub ModifyUnits_FlowNet(ByRef G(,) As MODwater.GroundWaterPoint, U As UnitConversion, DoRound As Boolean)
        Dim IX, IY As Integer
        Dim N, M As Integer
        N = G.GetUpperBound(0)
        M = G.GetUpperBound(1)
        For IX = 0 To N
            For IY = 0 To M
                G(IX, IY).H *= U.L
                G(IX, IY).Ho *= U.L
                G(IX, IY).Hp *= U.L
                G(IX, IY).u *= U.S
                G(IX, IY).kx *= U.Dx
                G(IX, IY).ky *= U.Dx
                G(IX, IY).X *= U.L
                G(IX, IY).Y *= U.L
            Next
        Next
        ' Node coordinates X and Y are converted but never rounded. Permeabilities keep 9 decimals
        ' so small values are not rounded to zero.
        If DoRound Then
            For IX = 0 To N
                For IY = 0 To M
                    G(IX, IY).H = Math.Round(G(IX, IY).H, U.rL)
                    G(IX, IY).Ho = Math.Round(G(IX, IY).Ho, U.rL)
                    G(IX, IY).Hp = Math.Round(G(IX, IY).Hp, U.rL)
                    G(IX, IY).u = Math.Round(G(IX, IY).u, U.rS)
                    G(IX, IY).kx = Math.Round(G(IX, IY).kx, 9)
                    G(IX, IY).ky = Math.Round(G(IX, IY).ky, 9)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Converts every slope point of every stage's SLP grid through ModifyUnits_SlopePoint.
    ''' </summary>
    Public Sub ModifyUnits_StageSlopePoint(ByRef ST As List(Of MOD_StageClass.Stage), ByRef U As UnitConversion, ByVal DoRound As Boolean)
        Dim NSt, ISt As Integer
        Dim NX, IX As Integer
        Dim NY, IY As Integer
        NSt = ST.Count - 1
        For ISt = 0 To NSt
            ' The Try is per stage, so a stage whose SLP grid throws, for example when it is
            ' Nothing, is skipped and the remaining stages are still converted.
            Try
                NX = ST(ISt).SLP.GetUpperBound(0)
                NY = ST(ISt).SLP.GetUpperBound(1)
                For IX = 0 To NX
                    For IY = 0 To NY
                        ModifyUnits_SlopePoint(ST(ISt).SLP(IX, IY), U, DoRound)
                    Next
                Next
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' The four extents are lengths, and rounding uses a fixed 3 decimals rather than U.rL.
    ''' </summary>
    Public Sub ModifyUnits_ProjectInfo(ByRef MyI As MODprojectInfo.ProjectInformation, ByVal U As UnitConversion, ByVal DoRound As Boolean)
        MyI.Left *= U.L
        MyI.Right *= U.L
        MyI.Top *= U.L
        MyI.Bottom *= U.L
        If DoRound Then
            MyI.Left = Math.Round(MyI.Left, 3)
            MyI.Right = Math.Round(MyI.Right, 3)
            MyI.Top = Math.Round(MyI.Top, 3)
            MyI.Bottom = Math.Round(MyI.Bottom, 3)
        End If
    End Sub

    ''' <summary>
    ''' Only UpdateUnitsB and P3 are passed on to ReadSettingsFromFile; DS is not touched here.
    ''' </summary>
    Public Sub OpenDefaultCompany(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef UpdateUnitsB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        ReadSettingsFromFile(UpdateUnitsB, P3)
    End Sub
    ''' <summary>
    ''' Writes Use, Confidence, nITER and AutoSTR separated by DIVS and ended with vbCrLf. This is
    ''' the same order that StringToStatistics reads back.
    ''' </summary>
    Function StatisticsToString(ByVal MyVER As Double, DIVS As String, ByRef DS As MOD_DesignSectionClass.DesignSection) As String
        Dim s As String = ""
        s = s & DS.STAT_Use & DIVS & DS.STAT_Confidence & DIVS & DS.STAT_nITER & DIVS & DS.STAT_AutoSTRconfidence & vbCrLf
        Return s
    End Function
    ''' <summary>
    ''' Parses one statistics line from e starting at offset nST and returns the offset just past
    ''' it. A version below 7.07 sets the defaults 95 and 400 with both flags off and reads nothing.
    ''' A version of exactly 7.07 changes no output and returns nST unchanged.
    ''' </summary>
    Function StringToStatistics(ByRef e As String, nST As Integer, ByRef DIVS As String, ByRef MyVER As Double,
                              ByRef STAT_USE1 As Boolean, ByRef STAT_nITER1 As Integer, ByRef STAT_Conf1 As Integer, ByRef STAT_AutoSTR1 As Boolean) As Integer
        Dim N As Integer = e.Length - 1
        Dim L As Integer = nST
        Dim SS As String
        If MyVER < 7.07 Then
            STAT_USE1 = False
            STAT_Conf1 = 95
            STAT_nITER1 = 400
            STAT_AutoSTR1 = False
        End If
        If MyVER > 7.07 Then
            SS = GetTextToChar(e, L, N, DIVS, True)
            STAT_USE1 = CBool(SS)
            ' Each field moves L forward by its length plus one, which steps over a one-character
            ' DIVS. For "True;95;400;False" plus vbCrLf read from 0, L becomes 5, 8, 12 and then
            ' 19.
            L += SS.Length + 1
            SS = GetTextToChar(e, L, N, DIVS, True)
            STAT_Conf1 = CInt(SS)
            L += SS.Length + 1
            SS = GetTextToChar(e, L, N, DIVS, True)
            STAT_nITER1 = CInt(SS)
            L += SS.Length + 1
            SS = GetTextToChar(e, L, N, vbCrLf, True)
            STAT_AutoSTR1 = CBool(SS)
            ' The last field ends at vbCrLf, so L moves forward by two extra characters.
            L += SS.Length + 2
        End If
        Return L
    End Function

    ''' <summary>
    ''' Formats 0.1 in the current culture and takes the character at index 1 as the local decimal
    ''' separator, e.g. "0,1" gives ",". If ExistDEC differs, every occurrence of it in s is
    ''' replaced by that separator.
    ''' </summary>
    Sub Smart_DecimalStringReplace(ByRef s As String, ByRef ExistDEC As String)
        Dim A As Double = 0.1
        Dim D As String = A.ToString
        D = D.Substring(1, 1)
        If D = ExistDEC Then Exit Sub
        s = s.Replace(ExistDEC, D)
    End Sub

    ''' <summary>
    ''' Returns "." if S contains a dot at all, otherwise "," if S contains a comma. Otherwise it
    ''' returns S itself, so "1,234.5" gives "." and "12" gives "12".
    ''' </summary>
    Function Return_DecimalString(ByRef S As String) As String
        Dim ISCHANGED As Boolean = False
        Dim I As Integer = -1
        Dim R As String = S
        ' If S is Nothing, IndexOf throws, both Try blocks swallow the error, and the function
        ' returns Nothing, because R still holds S.
        Try
            I = S.IndexOf(".")
            If I >= 0 Then
                ISCHANGED = True
                R = "."
                GoTo EE
            End If
        Catch ex As Exception
        End Try
        Try
            I = -1
            I = S.IndexOf(",")
            If I >= 0 Then
                ISCHANGED = False
                R = ","
                Exit Try
            End If
        Catch ex As Exception
        End Try
EE:
        Return R
    End Function
    ''' <summary>
    ''' Uses the same 0.1 formatting trick as Smart_DecimalStringReplace to return the current
    ''' culture's decimal separator.
    ''' </summary>
    Function Return_CurrentDecimal() As String
        Dim A As Double = 0.1
        Dim D As String = A.ToString
        D = D.Substring(1, 1)
        Return D
    End Function
End Module
End Namespace
