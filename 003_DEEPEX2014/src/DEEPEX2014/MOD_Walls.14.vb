' Converts user beams and tolerance limits to and from delimited text, rescales wall inputs and
' results when units change, and runs hoop buckling checks for design sections. Each writer emits
' fields in the exact order its reader consumes them, and readers branch on the file version to
' decide which fields exist. The hoop check starts in CalculateBucklingHoop_DesignSection, which
' resets per-stage results and calls Calculate_MinFShoop for the base wall and ComputeHoopStresses
' for each active wall element. Calculate_MinFShoop gets its capacities from HOOP_Buckling_Load or
' Hoop_BucklingLoadAASHTO. The per-stage minimum factor then goes on to
' HoopCheck_PassStressToCombinedRatios.
Imports DeepEx
Imports DeepEx2014.Mod_Math
Imports DeepEx2014.MOD_ScratchWriter
Imports Clipper2Lib

Imports DeepEx2014.MODprojectInfo
Imports DeepEx2014.MOD_ConcreteSections

Namespace DEEPEX2014
Partial Module MOD_Walls

    ''' <summary>
    ''' Appends one record: Ztop, Zbot and E, then UserMatIndex and t only when MyVER &gt;= 8.148,
    ''' then I, ERC1 and ERC2. Each value is followed by DIVS, and the record ends with vbNewLine
    ''' instead of a final DIVS. StringToUserBeam must read the fields in this same order.
    ''' </summary>
    Public Sub UserBeamToString(ByRef e As String, ByRef B As UserBeam, ByRef DIVS As String, ByRef MyVER As Double)
        e = e & B.Ztop & DIVS & B.Zbot & DIVS & B.E & DIVS
        If MyVER >= 8.148 Then
            e = e & B.UserMatIndex & DIVS & B.t & DIVS
        End If
        e = e & B.I & DIVS & B.ERC1 & DIVS & B.ERC2 & vbNewLine
    End Sub
    ''' <summary>
    ''' Parses one beam record starting at index nST and returns the index just past its line break,
    ''' so calls can be chained over a multi-record string. Each field is read up to the next DIVS,
    ''' and the cursor moves by the field length plus one for the delimiter.
    ''' </summary>
    Public Function StringToUserBeam(ByRef e As String, ByVal nST As Integer, ByRef B As UserBeam, ByVal MyVer As Double, ByRef DIVS As String) As Integer
        Dim temp As String
        Dim LE As Integer = e.Length - 1


        Dim i As Integer = nST
        temp = GetTextToChar(e, i, LE, DIVS, True)
        B.Ztop = temp
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, LE, DIVS, True)
        B.Zbot = temp
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, LE, DIVS, True)
        B.E = temp
        i = i + temp.Length + 1

        If MyVer <= 8.081 Then
            B.UserMatIndex = 0
        End If

        ' Only files from version 8.148 on store the material index and t between E and I. Older
        ' files leave both at zero, and the cursor does not move for them.
        If MyVer >= 8.148 Then
            temp = GetTextToChar(e, i, LE, DIVS, True)
            B.UserMatIndex = CInt(temp)
            ' A negative material index read from the file is clamped to 0.
            B.UserMatIndex = Math.Max(B.UserMatIndex, 0)
            i = i + temp.Length + 1

            temp = GetTextToChar(e, i, LE, DIVS, True)
            B.t = temp
            i = i + temp.Length + 1
        Else
            B.UserMatIndex = 0
            B.t = 0
        End If

        temp = GetTextToChar(e, i, LE, DIVS, True)
        B.I = temp
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, LE, DIVS, True)
        B.ERC1 = CInt(temp)
        i = i + temp.Length + 1

        ' The last field ends at vbNewLine, which is the two characters CR and LF, so the cursor
        ' moves by the length plus 2.
        temp = GetTextToChar(e, i, LE, vbNewLine, True)
        B.ERC2 = CInt(temp)
        i = i + temp.Length + 2

        StringToUserBeam = i
    End Function

    ''' <summary>
    ''' Converts every wall in the array, from index 0 to its upper bound, through
    ''' ModifyUnits_OneWall.
    ''' </summary>
    Public Sub ModifyUnits_Wall(ByRef MyW() As Wall, ByRef U As UnitConversion, ByVal DoRound As Boolean, ByRef DS As DesignSection)
        Dim i As Integer
        For i = 0 To MyW.GetUpperBound(0)
            ModifyUnits_OneWall(MyW(i), U, DoRound)
        Next i
    End Sub

    ''' <summary>
    ''' Multiplies lengths by U.L, strengths by U.fc, moduli by U.E and offsets by U.Dx. Unit
    ''' weights are multiplied by U.S/U.L, a stress factor divided by a length factor. Values are
    ''' rounded only when DoRound is set.
    ''' </summary>
    Public Sub ModifyUnits_OneWall(ByRef MyW As Wall, ByRef U As UnitConversion, ByVal DoRound As Boolean)
        Dim i As Integer
        MyW.Lb *= U.L
        MyW.S *= U.L
        MyW.Sact *= U.L
        MyW.Spass *= U.L
        MyW.Swater *= U.L
        MyW.W *= U.L
        MyW.Fc *= U.fc
        MyW.FyRebar *= U.fc
        MyW.FySteel *= U.fc
        MyW.Esteel *= U.E
        MyW.Econc *= U.E
        MyW.PileOffset *= U.L
        MyW.ChannelOffset *= U.Dx
        MyW.gConc *= (U.S / U.L)
        MyW.gSteel *= (U.S / U.L)
        MyW.Secant_EmptyPile_Size *= U.L

        ' Permeability is scaled only when it is positive, so zero or negative values pass through
        ' unchanged.
        If (MyW.Permeability > 0) Then MyW.Permeability *= U.L
        ' If Lslabsection is Nothing, GetUpperBound throws and the empty Catch swallows it, so the
        ' remaining conversion still runs. The other Try blocks below work the same way for their
        ' arrays and objects.
        Try
            For i = 0 To MyW.Lslabsection.GetUpperBound(0)
                MyW.Lslabsection(i) *= U.L
                If DoRound = True Then MyW.Lslabsection(i) = Math.Round(MyW.Lslabsection(i), U.rL)
            Next i
        Catch ex As Exception

        End Try

        ' Each value is rounded to the digit count for its unit kind, but gSteel and gConc always
        ' round to 4 decimals.
        If DoRound = True Then
            MyW.Fc = Math.Round(MyW.Fc, U.rfc)
            MyW.Lb = Math.Round(MyW.Lb, U.rL)
            MyW.S = Math.Round(MyW.S, U.rL)
            MyW.Sact = Math.Round(MyW.Sact, U.rL)
            MyW.Spass = Math.Round(MyW.Spass, U.rL)
            MyW.Swater = Math.Round(MyW.Swater, U.rL)
            MyW.W = Math.Round(MyW.W, U.rL)

            MyW.FyRebar = Math.Round(MyW.FyRebar, U.rfc)
            MyW.FySteel = Math.Round(MyW.FySteel, U.rfc)
            MyW.Esteel = Math.Round(MyW.Esteel, U.rE)
            MyW.Econc = Math.Round(MyW.Econc, U.rE)
            MyW.gSteel = Math.Round(MyW.gSteel, 4)
            MyW.gConc = Math.Round(MyW.gConc, 4)
            MyW.PileOffset = Math.Round(MyW.PileOffset, U.rL)
            MyW.ChannelOffset = Math.Round(MyW.ChannelOffset, U.rDx)
            MyW.Secant_EmptyPile_Size = Math.Round(MyW.Secant_EmptyPile_Size, U.rL)
        End If
        Try
            For i = 0 To MyW.Diaphragm.GetUpperBound(0)
                MyW.Diaphragm(i).ModifyUnits(U, False)
            Next i
        Catch ex As Exception

        End Try
        ' Beam, sheet and combined-sheet data are converted without rounding, while the vinyl
        ' sheet and the lag settings follow DoRound.
        ModifyUnits_SteelBeam(MyW.Beam, U, False)
        ModifyUnits_SheetPile(MyW.Sheet, U, False)
        ModifyUnits_SheetPile(MyW.CombinedSheet, U, False)
        CombinedSheetPileAddData_ModifyUnits(U, MyW.CombinedSheetData, False)
        MyW.MyVinylSheet.ModifyUnits(U, DoRound)
        Try
            MyW.Lag_Settings.ModifyUnits(U, DoRound)
        Catch ex As Exception

        End Try
        Try
            For i = 0 To MyW.UserBeams.GetUpperBound(0)
                ' The user-beam modulus is scaled by the stress factor U.fc, while the wall moduli
                ' above use U.E. User-beam values are never rounded.
                MyW.UserBeams(i).E *= U.fc
                MyW.UserBeams(i).Zbot *= U.L
                MyW.UserBeams(i).Ztop *= U.L
                MyW.UserBeams(i).I *= U.I
                MyW.UserBeams(i).t *= U.L
            Next i
        Catch ex As Exception

        End Try

        ' For WallType 1, if S, Sact and Spass are all equal after conversion, all four spacings,
        ' Swater included, are set to 1 instead of keeping their converted values.
        If MyW.WallType = 1 Then
            If MyW.S = MyW.Sact And MyW.S = MyW.Spass Then
                MyW.S = 1.0#
                MyW.Sact = 1.0#
                MyW.Spass = 1.0#
                MyW.Swater = 1.0#
            End If
        End If

    End Sub
    ''' <summary>
    ''' Rescales every result array for stages 0 to nST and nodes 0 to W.Nd, both inclusive, so each
    ''' array must reach those indices. Displacements use Dx, heights use L, moments use M, shears
    ''' use F, and pressures and stresses use S. No rounding is applied here.
    ''' </summary>
    Public Sub ModifyUnits_WallResults(ByRef W As WallResults, ByVal nST As Integer, ByVal U As UnitConversion, ByVal DoRound As Boolean)
        Dim i As Integer
        Dim NS As Integer

        For NS = 0 To nST
            For i = 0 To W.Nd
                W.dx(i, NS) *= U.Dx
                W.dz(i, NS) *= U.Dx

                W.HTL(i, NS) *= U.L
                W.HTR(i, NS) *= U.L

                W.RES.M(i, NS) *= U.M

                W.RES.MultL(i, NS) *= U.M
                W.RES.MultR(i, NS) *= U.M

                W.QpresI(i, NS) *= U.S
                W.QpresJ(i, NS) *= U.S

                W.SpLI(i).Sa(NS) *= U.S
                W.SpLI(i).So(NS) *= U.S
                W.SpLI(i).Sp(NS) *= U.S
                W.SpLI(i).Sv(NS) *= U.S
                W.SpLI(i).R(NS) *= U.S

                W.SpLJ(i).Sa(NS) *= U.S
                W.SpLJ(i).So(NS) *= U.S
                W.SpLJ(i).Sp(NS) *= U.S
                W.SpLJ(i).Sv(NS) *= U.S
                W.SpLJ(i).R(NS) *= U.S

                W.SpRI(i).Sa(NS) *= U.S
                W.SpRI(i).So(NS) *= U.S
                W.SpRI(i).Sp(NS) *= U.S
                W.SpRI(i).Sv(NS) *= U.S
                W.SpRI(i).R(NS) *= U.S

                W.SpRJ(i).Sa(NS) *= U.S
                W.SpRJ(i).So(NS) *= U.S
                W.SpRJ(i).Sp(NS) *= U.S
                W.SpRJ(i).Sv(NS) *= U.S
                W.SpRJ(i).R(NS) *= U.S

                W.SvL(i, NS) *= U.S
                W.SvR(i, NS) *= U.S
                W.SvTL(i, NS) *= U.S
                W.SvTR(i, NS) *= U.S


                W.TpresI(i, NS) *= U.S
                W.TpresJ(i, NS) *= U.S

                W.EQI(i, NS) *= U.S
                W.EQJ(i, NS) *= U.S
                W.RES.VI(i, NS) *= U.F
                W.RES.VJ(i, NS) *= U.F
                W.RES.VultL(i, NS) *= U.F
                W.RES.VultR(i, NS) *= U.F

                W.WpresL(i, NS) *= U.S
                W.WpresR(i, NS) *= U.S
            Next i
        Next NS
    End Sub

    ''' <summary>
    ''' Stage data always lives in Staging(0), and the stages loop from 0 to GetNumberOfStages
    ''' inclusive.
    ''' </summary>
    Public Sub CalculateBucklingHoop_DesignSection(ByRef DS As DesignSection, ByRef S As ScratchWriter, ByRef P3 As Project3D_Deep)


        Dim i As Integer

        Dim j As Integer
        Dim W As Wall
        ' Only axisymmetric sections with springs are checked. Every other shape just clears the
        ' same totals and per-stage values in the Else branch.
        If DS.ShapeType = DeepEx.SHPTYPE.AXISYM And DS.UseSprings = True Then
            ' The running totals start at 0, so HoopMaxALL can never fall below 0 and HoopMinAll
            ' can never rise above 0. For example, if every stage has HoopMin = 5, HoopMinAll
            ' stays 0.
            DS.Staging(0).Wres.RES.HoopMaxALL = 0.0#
            DS.Staging(0).Wres.RES.HoopMinAll = 0.0#
            DS.Staging(0).Wres.RES.HoopMaxSigmaALL = 0.0#
            DS.Staging(0).Wres.RES.HoopMinSigmaAll = 0.0#
            For i = 0 To DS.GetNumberOfStages

                DS.Staging(0).S(i).HasFS_Buckling_Hoop = False

                DS.Staging(0).Wres.RES.HoopMinSigma(i) = 0.0#
                DS.Staging(0).Wres.RES.HoopMaxSigma(i) = 0.0#

                ' A factor of 100 with HasFS_Buckling_Hoop False means no buckling factor was
                ' found, and it stays that way for stages whose springs are not yet calculated.
                DS.Staging(0).S(i).FS_BucklingHoop = 100
                If DS.Staging(0).S(i).SpringIsCalculated = True Then

                    If DS.Staging(0).S(i).BaseWallIsActive = True Then
                        W = DS.GetWallSection(0, P3)
                        ' Calculate_MinFShoop writes the base-wall factor into this same stage
                        ' object, so that factor takes part in the element minimum below whenever
                        ' it set HasFS_Buckling_Hoop.
                        Calculate_MinFShoop(W, S, i, DS.Staging(0).S(i), DS.Staging(0).Wres.RES.HoopMax(i), DS.Staging(0).Wres.RES.HoopMin(i), DS.Staging(0).Wres.RES.L, DS.Staging(0).Wres, DS.Staging(0).MyWall, P3)
                        DS.Staging(0).Wres.RES.HoopMaxALL = Math.Max(DS.Staging(0).Wres.RES.HoopMaxALL, DS.Staging(0).Wres.RES.HoopMax(i))
                        DS.Staging(0).Wres.RES.HoopMinAll = Math.Min(DS.Staging(0).Wres.RES.HoopMinAll, DS.Staging(0).Wres.RES.HoopMin(i))
                        DS.Staging(0).Wres.RES.HoopMaxSigmaALL = Math.Max(DS.Staging(0).Wres.RES.HoopMaxSigmaALL, DS.Staging(0).Wres.RES.HoopMaxSigma(i))
                        DS.Staging(0).Wres.RES.HoopMinSigmaAll = Math.Min(DS.Staging(0).Wres.RES.HoopMinSigmaAll, DS.Staging(0).Wres.RES.HoopMinSigma(i))
                    End If
                    If DS.WallElements.Count <> 0 Then
                        For j = 0 To DS.WallElements.Count - 1
                            If DS.WallElements(j).IsActive(i) = True Then
                                Dim L As Double = DS.WallElements(j).Top - DS.WallElements(j).Bottom
                                DS.WallElements(j).ComputeHoopStresses(i, P3.WallSections, S, DS.Staging(0).S(i), DS.Staging(0).MyWall, P3, DS.Staging(0).Wres)

                                ' The first factor found replaces the 100 placeholder outright,
                                ' and later factors keep the smaller value. For example, elements
                                ' giving 3.2 and then 2.5 leave 2.5.
                                If DS.WallElements(j).HasFS_Buckling_Hoop(i) = True Then
                                    If DS.Staging(0).S(i).HasFS_Buckling_Hoop = True Then
                                        DS.Staging(0).S(i).FS_BucklingHoop = Math.Min(DS.Staging(0).S(i).FS_BucklingHoop, DS.WallElements(j).FS_HoopBuck(i))
                                    Else
                                        DS.Staging(0).S(i).HasFS_Buckling_Hoop = True
                                        DS.Staging(0).S(i).FS_BucklingHoop = DS.WallElements(j).FS_HoopBuck(i)
                                    End If
                                End If
                            End If
                        Next j
                    End If
                End If
            Next i
            ' This runs once, after every stage has its factor, to pass the results on to the
            ' combined-ratio checks.
            HoopCheck_PassStressToCombinedRatios(DS, P3)
        Else
            DS.Staging(0).Wres.RES.HoopMaxALL = 0.0#
            DS.Staging(0).Wres.RES.HoopMinAll = 0.0#
            DS.Staging(0).Wres.RES.HoopMaxSigmaALL = 0.0#
            DS.Staging(0).Wres.RES.HoopMinSigmaAll = 0.0#
            For i = 0 To DS.GetNumberOfStages

                DS.Staging(0).S(i).HasFS_Buckling_Hoop = False
                DS.Staging(0).S(i).FS_BucklingHoop = 100
                DS.Staging(0).Wres.RES.HoopMinSigma(i) = 0.0#
                DS.Staging(0).Wres.RES.HoopMaxSigma(i) = 0.0#

            Next i
        End If
    End Sub

    ''' <summary>
    ''' The defaults are type 0, a minimum of 3 and a percent of 0.5. For unit systems above 1, the
    ''' minimum becomes 10 times the Dx factor of UnitConvert(1) divided by that of
    ''' UnitConvert(UnitSystem - 1).
    ''' </summary>
    Public Sub SetDefaultWallTolerances(ByRef C As ToleranceLimits, ByRef MyI As ProjectInformation)
        Dim Ddx As Double
        C.TOL_TYPE = 0
        C.TOL_MIN = 3.0#
        C.TOL_PERCENT = 0.5
        If (MyI.UnitSystem > 1) Then
            Ddx = 10.0# * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            C.TOL_MIN = Ddx
        End If
    End Sub
    ''' <summary>
    ''' Only TOL_MIN carries a unit, a displacement. The type and percent are left as they are.
    ''' </summary>
    Public Sub ModifyUnits_ToleranceLimits(ByRef C As ToleranceLimits, ByRef Utemp As UnitConversion, ByRef DoRound As Boolean)
        C.TOL_MIN *= Utemp.Dx
        If DoRound Then
            C.TOL_MIN = Math.Round(C.TOL_MIN, Utemp.rDx)
        End If
    End Sub

    ''' <summary>
    ''' Computes 95·E·I/r², where I = T³/12 is the second moment of area per unit width. E is first
    ''' multiplied by 144 in unit system 1, or by ConvE otherwise. For example, with T = 1 in unit
    ''' system 1, the load is 95·144E/(12r²) = 1140E/r².
    ''' </summary>
    Public Function HOOP_Buckling_Load(ByVal E As Double, ByVal T As Double, ByVal r As Double, ByRef MyI As ProjectInformation) As Double
        Dim I As Double = (1 / 12) * T ^ 3
        If MyI.UnitSystem = 1 Then
            E = E * 144
        Else
            E = E * MyI.ConvE
        End If

        HOOP_Buckling_Load = (95 * E * I / (r ^ 2))
    End Function
    ''' <summary>
    ''' Sets Kf to 0.44 when FRdeg &lt;= 15 and to 0.22 otherwise, and takes klr as 2r scaled by
    ''' ConvLD. Below the limit klr1 the stress is inelastic, Fc = Fu − Fu²/(48E)·(Kf·klr/rx)², and
    ''' above it elastic, Fc = 12E/(Kf·klr/rx)². At klr = klr1 both formulas give Fu/2. Fc is capped
    ''' at fy, then multiplied by the effective area and ConvFY.
    ''' </summary>
    Public Function Hoop_BucklingLoadAASHTO(ByVal E As Double, ByVal rx As Double, r As Double, ByRef MyI As ProjectInformation, ByRef FRdeg As Double, ByRef fy As Double, ByRef Aeffect As Double, ByRef Fu As Double) As Double
        Dim T As Double
        Dim klr As Double
        Dim klr1 As Double
        'K For AASHTO is 0.44 for Fr <= 15
        'K for AASHTO is 0.22 for FR > 15
        Dim Kf As Double = 0.22
        Dim Fc As Double
        If FRdeg <= 15.0# Then Kf = 0.44
        klr = 2 * r * MyI.ConvLD
        klr1 = rx / Kf * Math.Sqrt(24 * E / Fu)
        If klr < klr1 Then
            Fc = Fu - Fu ^ 2 / (48 * E) * (Kf * klr / rx) ^ 2
        Else
            Fc = 12 * E / (Kf * klr / rx) ^ 2
        End If
        Fc = Math.Min(fy, Fc)
        Hoop_BucklingLoadAASHTO = Fc * Aeffect * MyI.ConvFY
    End Function

    ''' <summary>
    ''' Gets the effective thickness Peff and modulus Y from ReturnEffectiveWallAxisymThick. It
    ''' writes progress messages only when S is not Nothing, then sets the stage's factor and the
    ''' hoop stresses for stage MyN.
    ''' </summary>
    Public Sub Calculate_MinFShoop(ByRef W As Wall, ByRef S As ScratchWriter, ByRef MyN As Integer, ByRef ST As Stage, ByVal HoopMax As Double, ByRef HoopMin As Double, ByRef MyL As Double, ByRef Wres As WallResults, ByRef Wi As WallInstance, ByRef P3 As Project3D_Deep)
        Dim Peff As Double
        Dim Htext As String
        Dim T As Double
        Dim Y As Double
        Dim HoopBuck As Double
        Dim r As Double
        Dim HF As Double
        Dim sFd As String
        Dim i As Integer
        If S Is Nothing = False Then
            S.WriteMSG("*Examine hoop buckling")
        End If

        Peff = MOD_PARATIE.ReturnEffectiveWallAxisymThick(W, Y, True, MyL, sFd, Wi, P3.GeneralInfo)

        If S Is Nothing = False Then
            S.WriteStageNumber(MyN, P3)
            S.WriteMSG("Effective hoop thickness with tolerances T= " & Math.Round(Peff, 3) & P3.GeneralInfo.UnitL)
        End If
        ' The radius is the midpoint of Wi.X and SurfaceR(0).X, measured from SurfaceL(0).X. For
        ' example, Wi.X = 10, SurfaceR = 20 and SurfaceL = 0 give r = 15.
        r = (Wi.X + ST.SurfaceR(0).X) / 2.0# - ST.SurfaceL(0).X
        If W.WallType <> WallTypeConstants.AASHTO_SLAB Then
            ' A negative effective thickness is clamped to 0, which gives zero buckling load and a
            ' factor of 0 under compression.
            Peff = Math.Max(Peff, 0.0#)
            HoopBuck = HOOP_Buckling_Load(Y, Peff, r, P3.GeneralInfo)
            If W.WallType = WallTypeConstants.SecantSoldierPile Then
                ST.HasFS_Buckling_Hoop = False
            Else
                ' Only compression, a negative HoopMin, is checked, with factor = buckling load /
                ' |HoopMin|. For example, a load of 500 and HoopMin = −200 give 2.5.
                If HoopMin < 0 Then
                    If HoopBuck > 0 Then HF = HoopBuck / Math.Abs(HoopMin) Else HF = 0.0#
                    ST.FS_BucklingHoop = HF
                    ST.HasFS_Buckling_Hoop = True
                    Dim temp As Double = 1.0#
                    ' temp converts hoop force per thickness into stress units. Stresses are
                    ' stored only when Peff > 0, which avoids dividing by zero.
                    If P3.GeneralInfo.UnitSystem = 1 Then
                        temp = 1.0# / (P3.GeneralInfo.ConvLD) ^ 2
                    Else
                        temp = 1.0# / P3.GeneralInfo.ConvE
                    End If
                    If Peff > 0 Then
                        Wres.RES.HoopMaxSigma(MyN) = temp * HoopMax / Peff
                        Wres.RES.HoopMinSigma(MyN) = temp * HoopMin / Peff
                    End If
                Else
                    ST.FS_BucklingHoop = 100.0#
                    ST.HasFS_Buckling_Hoop = False
                End If
            End If
        Else
            ' For slab walls, nodes are scanned until the first one flagged DoNotUseBaseWall. Each
            ' node gets an AASHTO capacity using its own friction angle in degrees, and the
            ' smallest capacity/|compressive HoopJ| is kept. Nodes in tension are skipped, and
            ' because HF2 starts at 1000, the reported factor never exceeds 1000.
            Dim HoopBuckminus As Double = 100000000.0#
            Dim HF2 As Double = 1000.0#
            Dim HBuck As Double = 1000.0#
            'so we have a slab wall
            For i = 0 To Wres.Nd
                If Wres.RES.DoNotUseBaseWall(i, MyN) = True Then Exit For
                Dim FR As Double = DEG(Wres.SpLJ(i).Fr(MyN))
                HoopBuckminus = Hoop_BucklingLoadAASHTO(W.CorrugatedSheet.E, W.CorrugatedSheet.rx, r, P3.GeneralInfo, FR, W.CorrugatedSheet.FySkin, W.CorrugatedSheet.A * W.CorrugatedSheet.PercentEffective / 100.0#, W.CorrugatedSheet.Fu)
                If Math.Abs(Math.Min(Wres.RES.HoopJ(i, MyN), 0)) <> 0 Then
                    HF = HoopBuckminus / Math.Abs(Math.Min(Wres.RES.HoopJ(i, MyN), 0))
                    If HF < HF2 Then
                        HBuck = HoopBuckminus
                        HF2 = HF
                    End If

                End If
            Next i



            ' The factor is reported only when HoopMin is compressive. Here Peff has not been
            ' clamped, so a non-positive Peff leaves the stresses unchanged.
            If HoopMin < 0 Then

                ST.FS_BucklingHoop = HF2
                ST.HasFS_Buckling_Hoop = True
                Dim temp As Double = 1.0#

                If P3.GeneralInfo.UnitSystem = 1 Then
                    temp = 1.0# / (P3.GeneralInfo.ConvLD) ^ 2
                Else
                    temp = 1.0# / P3.GeneralInfo.ConvE
                End If
                If Peff > 0 Then
                    Wres.RES.HoopMaxSigma(MyN) = temp * HoopMax / Peff
                    Wres.RES.HoopMinSigma(MyN) = temp * HoopMin / Peff
                End If
            Else
                ST.FS_BucklingHoop = 100.0#
                ST.HasFS_Buckling_Hoop = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Writes the type, minimum and percent separated by D, in the order StringToToleranceLimits
    ''' reads them.
    ''' </summary>
    Public Function ToleranceLimitsToString(ByRef C As ToleranceLimits, ByRef D As String, ByRef MyVER As Double) As String
        ToleranceLimitsToString = C.TOL_TYPE & D & C.TOL_MIN & D & C.TOL_PERCENT & vbNewLine
    End Function
    ''' <summary>
    ''' Files at version 10.013 or earlier hold no tolerance record and get the defaults. Newer
    ''' files supply three fields read from position n, the last one ending at vbNewLine.
    ''' </summary>
    Public Sub StringToToleranceLimits(ByRef e As String, ByRef C As ToleranceLimits, ByRef DIVS As String, ByRef MyVER As Double, ByRef n As Integer, ByRef MyI As ProjectInformation)
        If MyVER <= 10.013 Then
            SetDefaultWallTolerances(C, MyI)
        Else
            C.TOL_TYPE = GetTextToCharNew(e, n, DIVS)
            C.TOL_MIN = GetTextToCharNew(e, n, DIVS)
            C.TOL_PERCENT = GetTextToCharNew(e, n, vbNewLine)
        End If
    End Sub
    ''' <summary>
    ''' For each stage, FSworst starts at 1, becomes FS_STR_Wall when the stage uses a wall factor,
    ''' and is overridden by the soil code's construction-stage F_Wall when a soil code is in use.
    ''' Each active wall then receives that value along with its results.
    ''' </summary>
    Public Sub HoopCheck_PassStressToCombinedRatios(ByRef DS As DesignSection, ByRef p3 As Project3D_Deep)
        Dim i As Integer

        Dim UserCode As Integer
        Dim UC As General_SoilCode = New General_SoilCode
        Dim FSworst As Double = 1.0#
        Reset_SoilCode(UC)
        UserCode = DS.Return_CurrentUserSoilCode()
        For i = 0 To DS.GetNumberOfStages
            DS.Return_TempUserCode(i, UserCode, UC)
            FSworst = 1.0#
            If DS.Staging(0).S(i).UseWallFS = True Then FSworst = DS.Staging(0).S(i).FS_STR_Wall
            ' Whether the soil code applies is read from stage 0 for every stage, while UC is
            ' refreshed per stage by Return_TempUserCode.
            If DS.Staging(0).S(0).SoilCode_Use = True Then FSworst = UC.S(Stage.STAGETYPE.Construction_ST).F_Wall
            Dim My As Integer
            ' Wall indices run from 0 to GetNumberOfWalls inclusive, and inactive walls are
            ' skipped for that stage.
            For My = 0 To DS.GetNumberOfWalls()
                If DS.BaseWallIsActive(My, i) = True Then
                    HoopCheck_PassStressToCombinedRatios(DS.Staging(My).Wres, i, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), FSworst, DS.ProjectInfo, DS.Staging(My).MyWall.L, DS.GetWallSection(My, p3), DS.Staging(My).MyWall)
                End If
            Next My
        Next i

    End Sub

End Module
End Namespace
