Imports DEEPEX2014.MOD_Calculated
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    ''' <summary>
    ''' Trapezoid-rule integral of Sa from node i1 down to i2. DR_Side &lt;= 0 reads the left-side
    ''' arrays and any other value reads the right. Example: EL 10 and 8 with Sa 100 and 200 gives
    ''' (10−8)·(100+200)·0.5 = 300. If i2 &lt;= i1 the loop does not run and 0 is returned.
    ''' </summary>
    Public Function Integrate_ActivePressures(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef DR_Side As Integer) As Double
        Dim Y1 As Double = 0.0
        ' Any runtime error, such as an index past the arrays, jumps to L0, so the sum built so
        ' far is returned instead of raising.
        On Error GoTo L0
        If (DR_Side <= 0) Then
            For j = i1 To i2 - 1
                ' The height term is positive when EL falls as the index rises, which is the same
                ' ordering that the depth As1 in FHWA_DistributePressures relies on.
                Y1 = Y1 + (MyW.RES.EL(j) - MyW.RES.EL(j + 1)) * (MyW.SpLJ(j).Sa(MyN) + MyW.SpLI(j + 1).Sa(MyN)) * 0.5
            Next
        Else
            For j = i1 To i2 - 1
                Y1 = Y1 + (MyW.RES.EL(j) - MyW.RES.EL(j + 1)) * (MyW.SpRJ(j).Sa(MyN) + MyW.SpRI(j + 1).Sa(MyN)) * 0.5
            Next
        End If

L0:
        Integrate_ActivePressures = Y1
    End Function
    ''' <summary>
    ''' Same trapezoid integration as Integrate_ActivePressures, but over the stored R values, so it
    ''' measures whatever pressure has been written into R, for example by FHWA_DistributePressures.
    ''' </summary>
    Public Function Integrate_PressuresR(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef DR_Side As Integer) As Double
        Dim F2 As Double
        On Error GoTo L0
        If (DR_Side <= 0) Then
            For j = i1 To i2 - 1
                F2 = F2 + (MyW.RES.EL(j) - MyW.RES.EL(j + 1)) * (MyW.SpLJ(j).R(MyN) + MyW.SpLI(j + 1).R(MyN)) * 0.5
            Next
        Else
            For j = i1 To i2 - 1
                F2 = F2 + (MyW.RES.EL(j) - MyW.RES.EL(j + 1)) * (MyW.SpRJ(j).R(MyN) + MyW.SpRI(j + 1).R(MyN)) * 0.5
            Next
        End If
L0:
        Integrate_PressuresR = F2
    End Function
    ''' <summary>
    ''' Integrates a freshly computed Rankine active pressure instead of the stored Sa, giving the
    ''' reference that Drive_Schabel1982 divides into the stored total. At each end Ka comes from
    ''' that node's Fr, and the pressure is Ka·Sv − 2c·√Ka, clipped at zero so cohesion never yields
    ''' tension. Example: Ka 0.333, Sv 1.2 and c 0 give 0.4; with c 0.5 the value is negative and
    ''' becomes 0.
    ''' </summary>
    Public Function IntegrateCalculate_ActiveRankinePressures(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef DR_Side As Integer) As Double
        Dim F2 As Double
        Dim SourcreKa1 As Double
        Dim F1B As Double
        Dim F1C As Double
        On Error GoTo L0
        If (DR_Side <= 0) Then
            For j = i1 To i2 - 1
                SourcreKa1 = Rankine_Ka(MyW.SpLJ(j).Fr(MyN), True)
                F1B = Math.Max(SourcreKa1 * MyW.SvL(j, MyN) - (2.0 * MyW.SpLJ(j).c(MyN) * Math.Sqrt(SourcreKa1)), 0.0)
                SourcreKa1 = Rankine_Ka(MyW.SpLI(j + 1).Fr(MyN), True)
                F1C = Math.Max(SourcreKa1 * MyW.SvL(j + 1, MyN) - (2.0 * MyW.SpLI(j + 1).c(MyN) * Math.Sqrt(SourcreKa1)), 0.0)
                F2 = F2 + (MyW.RES.EL(j) - MyW.RES.EL(j + 1)) * (F1B + F1C) * 0.5
            Next
        Else
            For j = i1 To i2 - 1
                SourcreKa1 = Rankine_Ka(MyW.SpRJ(j).Fr(MyN), True)
                F1B = Math.Max(SourcreKa1 * MyW.SvR(j, MyN) - (2.0 * MyW.SpRJ(j).c(MyN) * Math.Sqrt(SourcreKa1)), 0.0)
                SourcreKa1 = Rankine_Ka(MyW.SpRI(j + 1).Fr(MyN), True)
                F1C = Math.Max(SourcreKa1 * MyW.SvR(j + 1, MyN) - (2.0 * MyW.SpRI(j + 1).c(MyN) * Math.Sqrt(SourcreKa1)), 0.0)
                F2 = F2 + (MyW.RES.EL(j) - MyW.RES.EL(j + 1)) * (F1B + F1C) * 0.5
            Next
        End If
L0:
        IntegrateCalculate_ActiveRankinePressures = F2
    End Function
    ''' <summary>
    ''' Adds Sv·mCLAY only at node ends that meet all four tests: soil type code is 1, Fr is exactly
    ''' 0, the end is active, and the stored Sa is exactly 0. Every other end contributes 0.
    ''' Drive_Schabel1982 adds this same term to both the stored and the Rankine integrals.
    ''' </summary>
    Public Function Integrate_mClayPressures(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef DR_Side As Integer, ByRef mCLAY As Double) As Double
        Dim F2 As Double = 0.0
        Dim F1B As Double
        Dim F1C As Double
        On Error GoTo L0
        If (DR_Side <= 0) Then
            For j = i1 To i2 - 1
                ' Reset for each segment so that a value from the previous pair never leaks into
                ' this one.
                F1B = 0.0
                F1C = 0.0
                If (MyW.SpLJ(j).SoilType(MyN) = 1 And MyW.SpLJ(j).Fr(MyN) = 0.0 And MyW.SpLJ(j).IsActive(MyN)) Then
                    If MyW.SpLJ(j).Sa(MyN) = 0.0 Then F1B = MyW.SvL(j, MyN) * mCLAY
                End If
                If (MyW.SpLI(j + 1).SoilType(MyN) = 1 And MyW.SpLI(j + 1).Fr(MyN) = 0.0 And MyW.SpLI(j + 1).IsActive(MyN)) Then
                    If MyW.SpLI(j + 1).Sa(MyN) = 0.0 Then F1C = MyW.SvL(j + 1, MyN) * mCLAY
                End If
                F2 = F2 + (MyW.RES.EL(j) - MyW.RES.EL(j + 1)) * (F1B + F1C) * 0.5
            Next
        Else
            For j = i1 To i2 - 1
                F1B = 0.0
                F1C = 0.0
                If (MyW.SpRJ(j).SoilType(MyN) = 1 And MyW.SpRJ(j).Fr(MyN) = 0.0 And MyW.SpRJ(j).IsActive(MyN)) Then
                    If MyW.SpRJ(j).Sa(MyN) = 0.0 Then F1B = MyW.SvR(j, MyN) * mCLAY
                End If
                If (MyW.SpRI(j + 1).SoilType(MyN) = 1 And MyW.SpRI(j + 1).Fr(MyN) = 0.0 And MyW.SpRI(j + 1).IsActive(MyN)) Then
                    If MyW.SpRI(j + 1).Sa(MyN) = 0.0 Then F1C = MyW.SvR(j + 1, MyN) * mCLAY
                End If
                F2 = F2 + (MyW.RES.EL(j) - MyW.RES.EL(j + 1)) * (F1B + F1C) * 0.5
            Next
        End If
L0:
        Integrate_mClayPressures = F2
    End Function
    ''' <summary>
    ''' Writes qMax times a depth factor into R for nodes iTop to iExc, with depth measured down
    ''' from EL(iTop). With nSP = 0 the factor comes from FHWA_PER_SINGLE; with nSP &gt; 0 it comes
    ''' from FHWA_PER_MULT, which also takes Hn. A negative nSP writes nothing.
    ''' </summary>
    Public Sub FHWA_DistributePressures(ByRef nSP As Integer, ByRef MyW As WallResults, ByRef MyN As Integer, ByRef qMax As Double, ByRef DRside As Integer, ByRef iTop As Integer, ByRef iExc As Integer, ByRef H1 As Double, ByRef H As Double, ByRef Hn As Double, ByRef Use50PerCentLimitStiffProfilesB As Boolean)
        Dim f1 As Double, As1 As Double
        If nSP = 0 Then
            If (DRside <= 0) Then
                For i = iTop To iExc
                    As1 = MyW.RES.EL(iTop) - MyW.RES.EL(i)
                    f1 = FHWA_PER_SINGLE(H1, H, As1, Use50PerCentLimitStiffProfilesB)
                    MyW.SpLI(i).R(MyN) = f1 * qMax
                    ' The J end is copied only above iExc, so the element below the excavation
                    ' node keeps its own R value.
                    If i < iExc Then MyW.SpLJ(i).R(MyN) = MyW.SpLI(i).R(MyN)
                Next
            Else
                For i = iTop To iExc
                    As1 = MyW.RES.EL(iTop) - MyW.RES.EL(i)
                    f1 = FHWA_PER_SINGLE(H1, H, As1, Use50PerCentLimitStiffProfilesB)
                    MyW.SpRI(i).R(MyN) = f1 * qMax
                    If i < iExc Then MyW.SpRJ(i).R(MyN) = MyW.SpRI(i).R(MyN)
                Next
            End If
        ElseIf nSP > 0 Then
            If (DRside <= 0) Then
                For i = iTop To iExc
                    As1 = MyW.RES.EL(iTop) - MyW.RES.EL(i)
                    f1 = FHWA_PER_MULT(H1, H, Hn, As1, Use50PerCentLimitStiffProfilesB)
                    MyW.SpLI(i).R(MyN) = f1 * qMax
                    If i < iExc Then MyW.SpLJ(i).R(MyN) = MyW.SpLI(i).R(MyN)
                Next
            Else
                For i = iTop To iExc
                    As1 = MyW.RES.EL(iTop) - MyW.RES.EL(i)
                    f1 = FHWA_PER_MULT(H1, H, Hn, As1, Use50PerCentLimitStiffProfilesB)
                    MyW.SpRI(i).R(MyN) = f1 * qMax
                    If i < iExc Then MyW.SpRJ(i).R(MyN) = MyW.SpRI(i).R(MyN)
                Next
            End If
        End If
        Return

    End Sub
    ''' <summary>
    ''' Sets the peak pressure of a Schnabel 1982 trapezoid and passes it on for placement. Each
    ''' choice is also recorded in MyXML so that the report matches the numbers used.
    ''' </summary>
    Public Sub Drive_Schabel1982(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef MyI As ProjectInformation, ByRef MyW As WallResults, ByRef ST As Stage, ByRef GWT As GroundWaterStageData, ByRef SP As List(Of Support), ByVal MyB As Boring, ByRef SL As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef Windex As Integer, ByVal SkipKaCalcs As Boolean, ByRef UseCustomLineMode As Boolean, ByRef MyXML As MyXML_Result, ByRef UseSingleAlpha As Boolean, ByRef AlphaSur As Double, ByRef Winst As WallInstance, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
        Dim SupportIndex As Integer
        Dim ISide As Integer
        Dim ELEX1 As Double
        Dim ELEX2 As Double
        Dim i1 As Integer
        Dim iExc As Integer
        Dim H As Double
        Dim ELsup1 As Double
        Dim ELsup2 As Double
        Dim APP2 As Double
        Dim mAPP As Double
        Dim uScaler As Double
        Dim CalculatedMultiplier As Double

        Dim Y1 As Double
        Dim Y2 As Double
        Dim UnitSE As Integer
        Dim ELTOP, ELBOT As Double

        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(" ")

        SupportIndex = -1
        ISide = 0
        i1 = 0
        'Constant Coeficients derived from pressure diagram
        iExc = 0
        ' Default multiplier. The irregular-slope branch replaces it only when the Rankine
        ' integral is positive; otherwise this 1 + sin(AlphaSur) value is what that branch reports
        ' and applies.
        CalculatedMultiplier = 1.0 + Math.Sin(AlphaSur)
        MyXML.Add_SimpleText(" ")

        ' Fills ELEX1, ELEX2, H, ISide, iExc and i1, which every later step relies on. A zero
        ' excavation height leaves nothing to load, so the sub exits before any pressure is
        ' placed.
        SetExcavationLevelsAndIndexes(ST, MyW, ELEX1, ELEX2, H, ISide, iExc, i1)
        If H = 0.0 Then Return
        GetTopBottomSupportElevations(SP, MyN, Windex, ELsup1, ELsup2, ELEX1, ELEX2, SupportIndex)

        ' The top and bottom triangular portions are each 20 percent of H, as the report text
        ' states.
        Y1 = H * 0.2
        Y2 = H * 0.2
        mAPP = 25.0 / 1000.0
        If MyI.UnitSystem > 1 Then
            UnitSE = 1
            ' Dividing by 0.3048, the metres in a foot, turns the per-foot rate into a per-metre
            ' rate once the stress conversion factor is applied.
            uScaler = DetermineUnitConvertorStress(UnitSE, MyI.UnitSystem) / 0.3048
            mAPP = mAPP * uScaler
        End If
        ' Fixed-rate path. The Else branch instead takes the rate straight from the stage setting
        ' Drive_TwoStep_RM1.
        If ST.Drive_KaTrap_UseHdefinition = False Then
            MyXML.Add_SimpleText("Schnabel 1982 diagram for apparent pressures 25H in psf, 20 percent top and bottom triangular portions.")
            MyXML.Add_SimpleEqual("m", "app", CStr(Math.Round(mAPP, 5)), " in consistent units")
            MyXML.Add_SimpleEqual("H", "exc", CStr(Math.Round(H, 3)), MyI.UnitL)
            If UseSingleAlpha Then
                APP2 = mAPP * H
                MyXML.Add_TwoParameterMultiply("q", "max", "m", "app", "H", "exc", CStr(Math.Round(APP2, MyI.RoundF + 1)), MyI.UnitS)
                If AlphaSur <> 0.0 Then
                    MyXML.Add_SimpleText("25H applicable for level ground, approximate adjustment for sloped ground with single angle")
                    ' Example: H 10 gives 0.025·10 = 0.25, and with sin(AlphaSur) = 0.5 the peak
                    ' becomes 0.375.
                    APP2 *= 1.0 + Math.Sin(AlphaSur)
                    MyXML.Add_TwoParameterMultiply("q", "max", "(1+sin(angle))", "", "q", "max", CStr(Math.Round(APP2, MyI.RoundF + 1)), MyI.UnitS)
                End If
            Else
                If ST.Drive_UseHfromBrokenSlope Then
                    MyXML.Add_SimpleText("For broken slope user is assuming maximum surface height from excavation.")
                    If ISide <= 0 Then
                        ELTOP = ST.GetMaxSurfaceELleft()
                    Else
                        ELTOP = ST.GetMaxSurfaceELright()
                    End If

                    MyXML.Add_SimpleEqual("Max. surface elevation at retained ground EL", "max", CStr(Math.Round(ELTOP, 3)), MyI.UnitL)
                    MyXML.Add_SimpleEqual("Excavation subgrade EL", "exc", CStr(Math.Round(ELEX1, 3)), MyI.UnitL)
                    ' ELBOT holds a height, not an elevation: the highest retained-side surface
                    ' minus the subgrade. Only the peak uses it; Y1, Y2 and the placement still
                    ' use H.
                    ELBOT = ELTOP - ELEX1
                    MyXML.Add_SimpleEqual("Max. excavation H", "exc2", CStr(Math.Round(ELBOT, 3)), MyI.UnitL)
                    APP2 = mAPP * ELBOT
                    MyXML.Add_TwoParameterMultiply("q", "max", "m", "app", "H", "exc2", CStr(Math.Round(APP2, MyI.RoundF + 1)), MyI.UnitS)

                Else
                    APP2 = mAPP * H
                    MyXML.Add_TwoParameterMultiply("q", "max", "m", "app", "H", "exc", CStr(Math.Round(APP2, MyI.RoundF + 1)), MyI.UnitS)
                    MyXML.Add_SimpleText("25H applicable for level ground, approximate adjustment for irregular sloped ground")
                    ' The integrals run from node 0 to index i1 on the retained side ISide.
                    Dim F1 As Double = Integrate_ActivePressures(MyW, MyN, 0, i1, ISide)
                    Dim F1D As Double = IntegrateCalculate_ActiveRankinePressures(MyW, MyN, 0, i1, ISide)
                    Dim f1X As Double = Integrate_mClayPressures(MyW, MyN, 0, i1, ISide, ST.mClay)
                    F1 = F1 + f1X
                    F1D = F1D + f1X
                    ' Ratio of the stored active force to the Rankine force. Example: F1 12, F1D
                    ' 10 and f1X 2 give 14/12 ≈ 1.167, which raises the peak by about 17 percent.
                    If F1D > 0.0 Then CalculatedMultiplier = F1 / F1D
                    MyXML.Add_FractionSimple("m", "ang", "", "F", "h.active", "", "", "F", "h.Rankine", "", "", CStr(Math.Round(CalculatedMultiplier, 3)), " adjustment for apparent pressures")
                    APP2 *= CalculatedMultiplier
                    MyXML.Add_TwoParameterMultiply("q", "max", "m", "ang", "q", "max", CStr(Math.Round(APP2, MyI.RoundF + 1)), MyI.UnitS)
                End If

            End If
        Else
            MyXML.Add_SimpleText("Schnabel 1982 diagram for apparent pressures with user factor, 20 percent top and bottom triangular portions.")
            mAPP = ST.Drive_TwoStep_RM1
            MyXML.Add_SimpleEqual("m", "app", CStr(Math.Round(mAPP, 5)), " in consistent units")
            MyXML.Add_SimpleEqual("H", "exc", CStr(Math.Round(H, 3)), MyI.UnitL)
            APP2 = mAPP * H
            MyXML.Add_TwoParameterMultiply("q", "max", "m", "app", "H", "exc", CStr(Math.Round(APP2, MyI.RoundF + 1)), MyI.UnitS)
        End If
        ' Passes the peak APP2 and the two 20 percent taper lengths, together with H and the
        ' indexes iExc and i1, for every branch above.
        Drive_PlaceTrapezoidalPressures(MyN, ISide, MyW, iExc, i1, H, Y1, Y2, APP2)

    End Sub

End Module
End Namespace
