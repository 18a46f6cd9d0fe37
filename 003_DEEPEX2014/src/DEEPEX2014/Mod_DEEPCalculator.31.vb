' Computes apparent earth pressure at one wall point in cohesive soil, and rescales driving active
' pressures and spring stiffnesses at each spring for wall friction. PpeckFHWA reads the spring
' data at index MyN and returns a pressure value. It appends its working to the tempECHO text and,
' when asked, to the XML report. Drive_ReCALC_WallFriction walks the springs on one side of the
' wall and passes each active frictional spring to Drive_ReCalc_WallFrictionSoilSpring, which
' overwrites that spring's Sa and R in place. The shared iL index decides when a soil header is
' echoed.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.Reflection
Imports MathNet.Numerics
Imports DSE_MOD
Imports DEEPEX_FUNCTIONS

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Calculates Peck apparent earth pressure for cohesive soils
    ''' </summary>
    Public Function PpeckFHWA(ByRef MyS As ModMain.SoilSpring, MyN As Integer, ByVal gH As Double, ByVal Hcur As Double,
                                ByVal H As Double, ByVal DK As Double, ByRef mClay As Double, ByRef Use50PerCentLimitModification As Boolean,
                                ByRef tempECHO As String, ByRef MySpaceS As String, ByRef Mangle As Double, ByRef AlphaSur As Double,
                                ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef HtrTOP As Double, ByRef HtrBOT As Double, ByRef NsIndex As Double, ByRef Soils As List(Of MODsoils.Soil),
                                ByRef MyI As MODprojectInfo.ProjectInformation, ByVal ghTOT As Double, ByVal OptGHmethodSoftClays As Integer) As Double
        ' INPUT:
        '   gH = gamma x height
        '   mClay = coeffecience SINGLE LAYER
        '   Hcur = current height of point form ground surface (m)
        '   h = total height of layer (m)
        '   Dk = surcharge pressure (kN/m2)

        ' Get POINT active pressure
        Dim PA As Double
        ' PC holds the peak of the pressure diagram. It is the plateau value that the top and
        ' bottom triangles taper from.
        Dim PC As Double = 0
        ' pFrac is reused. It first holds the gH / c ratio that classifies the clay. Inside the
        ' triangle branches it then holds the slope PC / height.
        Dim pFrac As Double = 0
        Dim mClayLoc As Double
        Dim mClaygH As Double
        Dim PpeckFHWA_local As Double = 0

        ' Default
        mClayLoc = mClay

        ' Assign mClay for stiff fissured clay or soft clay
        If H = 0 Then Return PpeckFHWA
        ' A soil typed softclay skips all work and returns 0. A non-softclay soil without the
        ' cohesive, frictionless pair also returns 0, because PA keeps its default 0 through
        ' Max(PA, 0).
        Select Case Soils(MyS.SoilIndex(MyN)).SoilType
            Case E_SoilType.softclay
                ' SKIP
            Case Else
                ' Assign technique
                If (MyS.c(MyN) > 0) And (MyS.Fr(MyN) = 0) Then
                    ' Cohesive and no internal friction
                    tempECHO &= MySpaceS & "* Peck solution with c' or Su = " & Round(MyS.c(MyN), 3) & ", Friction= " & Round(MyS.Fr(MyN) * 180 / PI, 3) & " deg" & vbNewLine
                    ' XML records are written only when OptRecordXML is set. The pressure
                    ' arithmetic is the same either way.
                    If OptRecordXML = True Then
                        MyXML.Add_SimpleEqual("Peck solution with effective cohesion or undrained shear strength, c", MyN, Round(MyS.c(MyN), 3), MyI.UnitS)
                        MyXML.Add_SimpleEqual(GREEK_GAMMA & " H", "", Round(gH, 3), MyI.UnitS & " according to Peck is based on effective vertical stress at point.")
                    End If

                    ' Soft or Stiff
                    pFrac = gH / MyS.c(MyN)
                    ' With any option of 1 or more, the clay is classified with total stress
                    ' ghTOT. The stiff-clay pressure below still uses the effective gH.
                    If OptGHmethodSoftClays >= 1 Then
                        ' This is Soft clay >=1, choose total
                        pFrac = ghTOT / MyS.c(MyN)
                        If OptRecordXML = True Then
                            MyXML.Add_SimpleText("Peck gamma H formulation and soft clay limit defined with total stress")
                        End If
                    End If

                    ' pFrac logged here is the classification ratio, not a slope.
                    If OptRecordXML = True Then
                        MyXML.Add_TwoParameterFraction("rat", "stiff.clay", GREEK_GAMMA & " H", "exc.",
                                                       "c or Su", "", Round(pFrac, 3),
                                                       " using gamma H as effective stress at excavation level.")
                    End If

                    ' Example: c = 25 and gH = 80 give a ratio of 3.2, which is 4 or less. The
                    ' stiff diagram then applies with PC = mClay x 80.
                    If pFrac <= 4 Then
                        PC = mClayLoc * gH ' Max. Pressure
                        If OptRecordXML = True Then
                            MyXML.Add_SimpleText("ratio is smaller equal than 4, thus stiff clay apparent earth pressure diagram applies:")
                            MyXML.Add_TwoParameterMultiply("Maximum apparent earth pressure p", "a.1", "m", "stiff.clays",
                                                           GREEK_GAMMA & " H", "exc.", Round(PC, 3), MyI.UnitS,
                                                           Round(mClayLoc, 3), Round(gH, 3))
                        End If
                        tempECHO &= MySpaceS & "* Stiff clay solution max pressure pA1 = mClay x gH = " & Round(mClayLoc, 3) & " x " & Round(gH, 3) & "= " & Round(PC, 3) & MyI.UnitS & vbNewLine

                        ' Reduce for triangular distribution
                        If Hcur < HtrTOP Then
                            ' Part of top str. line
                            pFrac = PC / HtrTOP
                            ' Pressure rises linearly from 0 at the surface to PC at depth HtrTOP.
                            ' Example: PC = 40, HtrTOP = 2 and Hcur = 1 give 20. HtrTOP of 0 never
                            ' reaches this branch, because Hcur < 0 does not occur at or below the
                            ' surface.
                            PA = pFrac * Hcur
                            If OptRecordXML = True Then
                                MyXML.Add_SimpleText("Point falls within top triangular excavation height, thus apparent pressure:")
                                MyXML.Add_FractionTwoByOne("p", "c1", "p", "a.1",
                                                           "", "H", "cur", "", " H",
                                                           "triangle.top", "",
                                                           Round(PA, 3), MyI.UnitS)
                                MyXML.Add_SimpleEqual("H", "cur", Round(Hcur, 3), MyI.UnitL)
                            End If
                        ElseIf Hcur > H - HtrBOT Then
                            ' Part of bottom str. Line
                            If OptRecordXML = True Then
                                MyXML.Add_SimpleText("Point falls within bottom triangular pressure height, thus apparent pressure:")
                            End If
                            ' Below H - HtrBOT the pressure falls linearly from PC to 0 at the
                            ' base H. Example: H = 10, HtrBOT = 4 and PC = 40 give a slope of 10.
                            pFrac = PC / HtrBOT
                            ' Continuing that example, Hcur = 8 gives 40 - 10 x (8 - 6) = 20, and
                            ' Hcur = 10 gives 0.
                            PA = PC - pFrac * (Hcur - (H - HtrBOT))
                            If OptRecordXML = True Then
                                MyXML.Add_OneParameterMergeTwoParameterFraction("p", "c1", "p", "a.1",
                                                                                "-", "(Hcur - HstartBOT)) p",
                                                                                "a.1", "H", "triangle.bot",
                                                                                Round(PA, 3), MyI.UnitS)
                                MyXML.Add_SimpleEqual("H", "cur", Round(Hcur, 3), MyI.UnitL)
                            End If

                            ' Is a 50% limit
                            If Use50PerCentLimitModification = True Then
                                ' The zone starts HtrBOT/2 above the base, where pFrac holds
                                ' PC / HtrBOT. With the numbers above, 40 - 16 x 1 gives 24 in
                                ' place of 16.
                                If Hcur >= H - HtrBOT / 2 Then
                                    ' The distance is measured up from the base instead of down
                                    ' from the start of the bottom zone. With H = 10, HtrBOT = 4,
                                    ' PC = 40 and Hcur = 9, the plain taper gives 40 - 10 x 3 =
                                    ' 10, while this line gives 40 - 10 x 1 = 30.
                                    PA = PC - pFrac * (H - Hcur)
                                    If OptRecordXML = True Then
                                        MyXML.Add_SimpleText("50% minimum apparent earth pressure modification applied.")
                                        MyXML.Add_OneParameterMergeTwoParameterFraction("p", "c1", "p", "a.1",
                                                                                        "-", "(Hexc- Hcur) p", "a.1",
                                                                                        "H", "triangle.bot",
                                                                                        Round(PA, 3), MyI.UnitS)
                                    End If
                                End If
                            End If
                        Else
                            ' Part of rectangle
                            PA = PC
                            If OptRecordXML = True Then
                                MyXML.Add_SimpleEqual("Point falls within constant pressure Hexc, thus apparent pressure p", "c1", Round(PA, 3), MyI.UnitS)
                            End If
                        End If
                    Else
                        ' Soft clay, but 0.4 for higher stiffness
                        Dim mClayHere As Double = 0.4
                        ' A stability number NsIndex below 6 uses factor 1. Otherwise the reduced
                        ' factor 0.4 stays.
                        If NsIndex < 6 Then mClayHere = 1
                        ' This is the H factor formulation
                        Dim gHdivisor As Double = (gH)
                        Dim gamHyou As Double = (gH)

                        ' Soft, this is the H factor total formulation
                        If OptGHmethodSoftClays = 1 Then
                            ' Option 1 uses total stress both as the multiplier and inside the c /
                            ' gH term.
                            gHdivisor = ghTOT
                            gamHyou = ghTOT
                        End If
                        ' soft with effective part
                        If OptGHmethodSoftClays = 2 Then
                            ' Order matters: gamHyou takes the effective gH before gHdivisor is
                            ' switched to the total value.
                            gamHyou = gHdivisor
                            ' Option 2 keeps effective gH as the multiplier and uses total stress
                            ' only in the c / gH term. Option 0 uses effective gH for both.
                            gHdivisor = ghTOT
                        End If
                        ' DK sits inside the bracket, so it is scaled by gamHyou. Example with
                        ' option 0: gH = 100, c = 20 and DK = 0 give 100 x (1 - 1 x 4 x 20 / 100)
                        ' = 20 when the factor is 1. With factor 0.4 they give 100 x (1 - 0.32) =
                        ' 68.
                        PC = gamHyou * (1 - mClayHere * 4 * MyS.c(MyN) / gHdivisor + DK)
                        ' The echo line shows only the formula text and ends there. The resulting
                        ' PC value is not appended.
                        tempECHO &= MySpaceS & "* Soft clay solution, max pressure pA1 = gH (1- " & Round(mClayHere, 3) & " x 4 x (c or Su)/gH +DK = " & vbNewLine
                        ' One XML equation is written per option value 0, 1 or 2. Any other option
                        ' value writes nothing here.
                        If OptRecordXML = True Then
                            Select Case OptGHmethodSoftClays
                                Case 0
                                    MyXML.Add_ThreeParameterMerge("p", "a.1", GREEK_GAMMA & " H", "exc.", "", "-", "",
                                              mClayHere & " x 4 x c", "", "", "+",
                                              GREEK_DELTA_CAP & "K " & GREEK_GAMMA & " H", "", "", "",
                                              Round(PC, 3), MyI.UnitS)
                                Case 1
                                    MyXML.Add_SimpleText("Soft clay approach using total gamma x h")
                                    MyXML.Add_SimpleEqual(GREEK_GAMMA & " H", "tot", Round(ghTOT, 3), MyI.UnitS)
                                    MyXML.Add_ThreeParameterMerge("p", "a.1", GREEK_GAMMA & " H", "exc.", "", "-", "",
                                                       mClayHere & " x 4 x c", "", "", "+",
                                                       GREEK_DELTA_CAP & "K " & GREEK_GAMMA & " H.tot", "", "", "",
                                                       Round(PC, 3), MyI.UnitS)
                                Case 2
                                    MyXML.Add_SimpleText("Soft clay approach using total gamma x h for classification")
                                    MyXML.Add_SimpleText("Soft clay approach using effective gamma x h for pressure")
                                    MyXML.Add_SimpleEqual(GREEK_GAMMA & " H", "tot", Round(ghTOT, 3), MyI.UnitS)
                                    MyXML.Add_ThreeParameterMerge("p", "a.1", GREEK_GAMMA & " H", "eff.exc.", "", "-", "",
                                                       mClayHere & " x 4 x c", "", "", "+",
                                                       GREEK_DELTA_CAP & "K " & GREEK_GAMMA & " H.tot", "", "", "",
                                                       Round(PC, 3), MyI.UnitS)
                            End Select
                        End If

                        ' Is it sufficient
                        If PC < mClayLoc * gH Then
                            ' The soft-clay peak is floored at the stiff-clay value mClay x
                            ' effective gH. Example: PC = 20 with mClay = 0.3 and gH = 100 becomes
                            ' 30.
                            PC = mClayLoc * gH
                            If OptRecordXML = True Then
                                MyXML.Add_SimpleEqual("Pressure smaller than stiff clay apparent earth pressure diagram not permitted p", "a.1", Round(PC, 3), MyI.UnitS)
                            End If
                        End If
                        ' Reduce if higher than triangular load
                        If Hcur < HtrTOP Then
                            ' Part of top str. line
                            pFrac = PC / HtrTOP
                            ' The soft-clay diagram has only the top triangle. Every point at or
                            ' below HtrTOP takes the full PC, with no bottom taper.
                            PA = pFrac * Hcur
                            If OptRecordXML = True Then
                                MyXML.Add_SimpleText("Point falls within top triangular pressure height, thus apparent pressure:")
                                MyXML.Add_FractionTwoByOne("p", "c1", "p", "a.1",
                                                           "", "H", "cur", "", "H",
                                                           "triangle.TOP", "",
                                                           Round(PA, 3), MyI.UnitS)
                                MyXML.Add_SimpleEqual("H", "cur", Round(Hcur, 3), MyI.UnitL)
                            End If
                        Else
                            ' Part of bottom str. line
                            PA = PC
                            If OptRecordXML = True Then
                                MyXML.Add_SimpleEqual("Point falls below in bottom pressure part, thus apparent pressure p", "c1", Round(PA, 3), MyI.UnitS)
                            End If
                        End If
                    End If

                    ' Then part of slope
                    PA = PA * Mangle
                    ' Mangle is applied to PA whatever its value. Only a value other than 1 is
                    ' reported as a sloped-surface increase.
                    If Mangle <> 1 And OptRecordXML = True Then
                        MyXML.Add_SimpleText("Ground surface is sloped, increase apparent pressure:")
                        MyXML.Add_TwoParameterMultiply("p", "c", "(1 + sin(" & Round(AlphaSur * 180 / PI, 2) & "deg))", "",
                                           "p", "c1", Round(PA, 3), MyI.UnitS)
                    End If
                End If

                ' Get cohesive component
                PA = Max(PA, 0)
                ' Zero pressure is neither echoed nor recorded.
                If PA > 0 Then
                    tempECHO &= MySpaceS & "* Cohesive pressure: pC = " & Round(PA, 3) & MyI.UnitS & vbNewLine
                    If OptRecordXML = True Then
                        MyXML.Add_SimpleEqual("Apparent pressure at point due to cohesive component p", "c", Round(PA, 3), MyI.UnitS)
                    End If
                End If
                ' The result is set only inside the non-softclay case. Soft clay types keep the
                ' initial 0.
                PpeckFHWA_local = PA
        End Select

        ' This always returns PpeckFHWA_local. The H = 0 check above exits earlier with the
        ' function's own default value.
        Return PpeckFHWA_local
    End Function


    ''' <summary>
    ''' Adjustment for wall friction at every spring
    ''' </summary>
    ''' <param name="Winst">Wall istance</param>
    ''' <param name="Soils">Soils lists</param>
    ''' <param name="MyI">Project information</param>
    Public Sub Drive_ReCALC_WallFriction(ByVal MyN As Integer, DR_Side As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As MOD_StageClass.Stage, ByRef tempECHO As String,
                                            ByRef MySpaceS As String, ByRef OptReportXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef Winst As MOD_WallTemplate.WallInstance,
                                            ByRef Soils As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation)
        ' Adjust for wall friction, Active earth pressures and driving Distributed active earth pressures

        ' Angle
        Dim AlphaIR As Double = PI / 2

        ' iC is the last node index. Loops run from 0 to Nd inclusive, so each spring array has Nd
        ' + 1 entries.
        Dim i As Integer, iC As Integer, iL As Integer
        Dim SpringPrevali As Double
        ' For left side
        If DR_Side = -1 Then

            ' Calculate for left wall ro left
            iC = MyW.Nd

            ' Resetting iL to -1 forces a soil header for the first treated spring. The per-spring
            ' routine takes iL ByRef and stores the last reported soil index in it.
            iL = -1
            For i = 0 To iC
                ' Get data of single springs
                If MyW.SpLI(i).IsActive(MyN) = True Then
                    ' Only active springs with a positive friction angle are changed. Purely
                    ' cohesive springs keep their Sa and R.
                    If MyW.SpLI(i).Fr(MyN) > 0 Then
                        Drive_ReCalc_WallFrictionSoilSpring(MyW.SpLI(i), MyW, MyN, i, iL, tempECHO, MySpaceS, OptReportXML, MyXML, "left", Winst, Soils, MyI)
                    End If
                End If
                If MyW.SpLJ(i).IsActive(MyN) = True Then
                    If MyW.SpLJ(i).Fr(MyN) > 0 Then
                        SpringPrevali = MyW.SpLJ(i).Fr(MyN)
                        Drive_ReCalc_WallFrictionSoilSpring(MyW.SpLJ(i), MyW, MyN, i, iL, tempECHO, MySpaceS, OptReportXML, MyXML, "left", Winst, Soils, MyI)
                    End If
                End If
            Next
        End If

        ' For right side
        If DR_Side = 1 Then
            ' A DR_Side value other than -1 or 1 leaves every spring unchanged.
            iL = -1
            iC = MyW.Nd

            For i = 0 To iC
                ' Get data of single springs
                If MyW.SpRI(i).IsActive(MyN) = True Then
                    ' The right side repeats the left-side rule: active springs with friction
                    ' above 0 only.
                    If MyW.SpRI(i).Fr(MyN) > 0 Then
                        Drive_ReCalc_WallFrictionSoilSpring(MyW.SpRI(i), MyW, MyN, i, iL, tempECHO, MySpaceS, OptReportXML, MyXML, "right", Winst, Soils, MyI)
                    End If
                End If
                ' The side label passed on only changes the echoed header text.
                If MyW.SpRJ(i).IsActive(MyN) = True Then
                    If MyW.SpRJ(i).Fr(MyN) > 0 Then
                        Drive_ReCalc_WallFrictionSoilSpring(MyW.SpRJ(i), MyW, MyN, i, iL, tempECHO, MySpaceS, OptReportXML, MyXML, "right", Winst, Soils, MyI)
                    End If
                End If
            Next
        End If

    End Sub


    ''' <summary>
    ''' Adjustment for wall friction at one spring
    ''' </summary>
    ''' <param name="Winst">Wall instance</param>
    ''' <param name="Soils">Soils</param>
    ''' <param name="MyI">Project information</param>
    Public Sub Drive_ReCalc_WallFrictionSoilSpring(ByRef SP As ModMain.SoilSpring, ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef i As Integer, ByRef iL As Integer, ByRef tempECHO As String,
                                            ByRef MySpaceS As String, ByRef OptReportXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MySideS As String, ByRef Winst As MOD_WallTemplate.WallInstance,
                                            ByRef Soils As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation)
        ' Adjust for wall friction, Active earth pressures and driving Distributed active earth pressures

        Dim FrCur As Double
        ' StiffCur and SaCur keep the pre-adjustment values. The later lines need them after SP.Sa
        ' has been overwritten.
        Dim StiffCur As Double
        Dim SaCur As Double
        ' DFR is the wall friction angle in radians, obtained for a vertical wall (AlphaIR = PI /
        ' 2).
        Dim DFR As Double
        ' FRCorrection is the amount added so the cohesion term matches the Coulomb coefficient.
        Dim FRCorrection As Double
        Dim mKa_COUL_M As Double
        Dim mKa_RANK_M As Double

        ' Angle
        Dim AlphaIR As Double = PI / 2

        ' Get data of single springs
        FrCur = SP.Fr(MyN)
        ' These reads must come before SP.Sa and SP.R are written below.
        StiffCur = SP.R(MyN)
        SaCur = SP.Sa(MyN)

        ' Define wall friction
        DFR = Return_WallFriction(FrCur, Winst, AlphaIR, 0.0#, True, Winst.OptUseDifferentActiveDelta)
        ' Rankine active coefficient. Example: FrCur = 30 deg gives (1 - 0.5) / 1.5 = 0.333.
        mKa_RANK_M = (1 - Sin(FrCur)) / (1 + Sin(FrCur))
        ' This is the Coulomb active coefficient for a vertical wall and level ground, times
        ' Cos(DFR) to take the horizontal part. With DFR = 0 it reduces to Rankine: 30 deg gives
        ' 0.75 / 1.5^2 = 0.333.
        mKa_COUL_M = Cos(FrCur) * Cos(FrCur) / (Cos(DFR) * (1 + Sqrt(Sin(DFR + FrCur) * Sin(FrCur) / Cos(DFR))) ^ 2) * Cos(DFR)

        ' Now for the spring
        FRCorrection = 2 * SP.c(MyN) * (mKa_COUL_M / Sqrt(mKa_RANK_M) - Sqrt(mKa_COUL_M))

        ' Scaling Sa = Kr sv - 2c sqrt(Kr) by Kc / Kr leaves a cohesion term of -2c Kc / sqrt(Kr).
        ' Adding FRCorrection turns it into -2c sqrt(Kc), so the result is Kc sv - 2c sqrt(Kc).
        ' The result is floored at 0. With DFR = 0 the ratio is 1 and the correction is 0.
        SP.Sa(MyN) = Max((SaCur * mKa_COUL_M / mKa_RANK_M) + FRCorrection, 0)

        ' A zero old pressure cannot form a ratio, so the stiffness is scaled by Kc / Kr instead.
        If SaCur = 0 Then
            SP.R(MyN) = StiffCur * mKa_COUL_M / mKa_RANK_M
        Else
            ' Otherwise the stiffness follows the pressure ratio. A result floored to 0 therefore
            ' sets R to 0.
            SP.R(MyN) = StiffCur * SP.Sa(MyN) / SaCur
        End If

        ' The header is written when the soil index differs from the last reported one, and always
        ' at the last node Nd.
        If iL <> SP.SoilIndex(MyN) Or i = MyW.Nd Then
            tempECHO &= vbNewLine
            tempECHO &= MySpaceS & "Soil type for " & MySideS & " springs: " & Soils(SP.SoilIndex(MyN)).Name & vbNewLine
            tempECHO &= MySpaceS & vbTab & " Soil Friction: FR = " & Round(FrCur * 180 / PI, 2) & vbNewLine
            tempECHO &= MySpaceS & vbTab & " Wall Friction: DFR = " & Round(DFR * 180 / PI, 2) & vbNewLine

            tempECHO &= MySpaceS & vbTab & " Rankine Method: Ka= (1 - Sin(FR)) / (1 + Sin(FR)) = " & Round(mKa_RANK_M, 3) & vbNewLine
            tempECHO &= MySpaceS & vbTab & " Coulomb Method with no wall inclination: Ka= (Cos(FR) * Cos(FR)) / (Cos(DFR) * (1 + Sqrt(Sin(DFR + FR) * Sin(FR) / Cos(DFR))) ^ 2) = " & Round(mKa_COUL_M, 3) & vbNewLine
            tempECHO &= MySpaceS & vbTab & " Correction of cohesion: C = 2 * C * (kCoul / Sqrt(kRank) - Sqrt(kCoul))= " & Round(FRCorrection, 3) & vbNewLine
            ' Storing the index here is what suppresses repeated headers for the following springs
            ' in the same soil.
            iL = SP.SoilIndex(MyN)

            ' The XML block sits inside the header condition. It is recorded once per soil change,
            ' not at every spring.
            If OptReportXML = True Then
                MyXML.Add_SimpleText("Adjust driving active earth pressures for wall friction at El. " & Round(MyW.RES.EL(i), 3) & MyI.UnitL & ", soil type: " & Soils(SP.SoilIndex(MyN)).Name)
                MyXML.Add_SimpleEqual(GREEK_PHI, "", Round(FrCur * 180 / PI, 2), "deg")
                MyXML.Add_SimpleEqual(GREEK_DELTA, "wall", Round(DFR * 180 / PI, 2), "deg (wall friction)")
                MyXML.Add_SimpleEqual("c", "", Round(SP.c(MyN), 3), MyI.UnitS & " (cohesion or undrained shear strength)")
                MyXML.Add_SimpleEqual("K", "a.Rankine", Round(mKa_RANK_M, 3), " ")
                ' The same friction angle, vertical wall angle, zero surface angle and DFR are
                ' passed on with MyXML, so the recorded Coulomb coefficient matches mKa_COUL_M.
                MODsoils.Coulomb_Ka(FrCur, AlphaIR, 0, DFR, True, True, MyXML)

                ' The five pieces are concatenated in index order to display the
                ' cohesion-correction equation.
                Dim pReport(4) As String
                pReport(0) = MyXML.Return_OneParameter("2 c (", "", "")
                pReport(1) = MyXML.Return_TwoParameterFractionExtended("K", "a.h.Coulomb.0", "",
                                        "K", "a.Rankine", "0.5")
                pReport(2) = MyXML.Return_OneParameter("-", "", "")
                pReport(3) = MyXML.Return_OneParameter("-K", "a.Rankine", "0.5")
                pReport(4) = MyXML.Return_OneParameter(")", "", "")
                MyXML.Add_GenericEquations("c", "corrected",
                                           pReport, Round(FRCorrection, 3), MyI.UnitS & " (adjustment for cohesion)")
                ' The recorded equation gives the new Sa as the corrected cohesion term plus the
                ' old Sa times Kc / Kr, matching the value stored above.
                MyXML.Add_OneParameterMergeTwoParameterFraction(GREEK_Sigma,
                                                                "h.a", "c", "corrected", "+",
                                                                GREEK_Sigma & "h.a K", "a.Coulomb",
                                                                "K", "a.Rankine",
                                                                Round(SP.Sa(MyN), 3), MyI.UnitS)
            End If
        End If

    End Sub
End Module
End Namespace
