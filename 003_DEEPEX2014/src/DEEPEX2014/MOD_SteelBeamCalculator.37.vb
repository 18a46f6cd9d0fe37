' Works out the design compressive stress of a steel member by AISC 360 Chapter E.
' Fu_Comp_AISC_360_16 forms kL/r ratios and gets the flexural or torsional-flexural critical
' stress from AISC_360_16_Fcr_E3_E4. For round HSS or slender sections it then scales that stress
' by Aeff/A, using AISC_360_16_SetLamdasAndLimits for slenderness ratios and AISC_360_EQ_E7_3 for
' effective widths. Every step appends formatted rows to the shared MyXML result, directly through
' MyRow or through its helpers, so the report follows call order. The governing equation label is
' passed back through MyEQ, and the result is the critical stress times MyC.Ra.
Imports System.Math
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_Soils
Imports DEEPEX2014.MOD_4_Z_Direct
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_SteelPoints
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_SteelBeam
Imports DEEPEX2014.MOD_Points

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator
#Region "AISC"
        ''' <summary>
        ''' Nominal Compressive Strength (AISC Ed. 14-16 Chapter E Column)
        ''' </summary>
        Public Function Fu_Comp_AISC_360_16(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check,
                                          ByRef MyC As Steel_Code,
                                          ByRef MyEQ As String, ByRef MyXML As MyXML_Result) As Double
            Dim kLrmaxLb As Double = Math.Max(MyB.Lx, MyB.Ly)
            kLrmaxLb = Math.Max(kLrmaxLb, MyB.Lb)
            kLrmaxLb = kLrmaxLb * 12
            Dim kLr As Double
            Dim RLcx As Double
            Dim RLcy As Double
            Dim RLcz As Double
            Dim s1 As String = "Determine kL/r ratios for all directions."
            MyXML.MyRow.Add("<row><c><x v='" & s1 & "'/></c></row>")
            ' Worked example: Kx=1, Lb=10, rX=4 gives 1*10*12/4 = 30. RLcx and RLcz both use Kx
            ' and rX but different lengths (Lb versus Lx).
            RLcx = MyB.Kx * MyB.Lb * 12 / MyS.rX
            RLcy = MyB.Ky * MyB.Ly * 12 / MyS.rY
            RLcz = MyB.Kx * MyB.Lx * 12 / MyS.rX
            MyXML.MyRow.Add("<row><c><x v='for flange k'/><s v='x'/></c>" &
                                                "<f v='0'><n><x v='L'/><s v='b'/></n>" &
                                                "<d><x v='r'/><s v='x'/></d></f>" &
                                                "<c><x v=' = " & Math.Round(RLcx, 3) & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='for weak axis k'/><s v='y'/></c>" &
                                                "<f v='0'><n><x v='L'/><s v='y'/></n>" &
                                                "<d><x v='r'/><s v='y'/></d></f>" &
                                                "<c><x v=' = " & Math.Round(RLcy, 3) & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='for strong axis k'/><s v='x'/></c>" &
                                                "<f v='0'><n><x v='L'/><s v='x'/></n>" &
                                                "<d><x v='r'/><s v='x'/></d></f>" &
                                                "<c><x v=' = " & Math.Round(RLcz, 3) & "'/></c></row>")

            ' The critical ratio is the largest of the three, e.g. 30, 60 and 45 give 60. That
            ' single value drives the E3 branch choice.
            kLr = RLcy
            kLr = Math.Max(kLr, RLcx)
            kLr = Math.Max(kLr, RLcz)
            Dim kLr_Orig As Double = kLr
            s1 = "Critical kL/r= " & Math.Round(kLr, 3)
            MyXML.MyRow.Add("<row><c><x v='" & s1 & "'/></c></row>")
            Dim ResTemp As Double
            s1 = "Examine flexural buckling, Section E3"
            MyXML.MyRow.Add("<row><c><x v='" & s1 & "'/></c></row>")

            ' Flag values of 1 or less count as compact or noncompact, and values above 1 count as
            ' slender. The round HSS branch below is tested separately, so a compact round HSS has
            ' ResTemp computed here and then recomputed there.
            If MyS.WebIsCompact <= 1 And MyS.FlangeIsCompact <= 1 Then
                MyXML.MyRow.Add("<row><c><x v='Compact or noncompact section, limit for flexural buckling kL/r= 4.71'/></c>" &
                                                "<f v='1'><n><x v='E'/><s v='steel'/></n>" &
                                                     "<d><x v='F'/><s v='y'/></d></f>" &
                                                "<c><x v=' = " & Math.Round(4.71 * (MyS.E / MyS.Fy) ^ 0.5, 2) & "'/></c></row>")
                ' The ratios are passed in the order RLcz, RLcy, RLcx. Inside the callee, its RLcx
                ' is this method's RLcz (Kx Lx/rX) and its RLcz is this method's RLcx (Kx Lb/rX).
                ResTemp = AISC_360_16_Fcr_E3_E4(kLr_Orig, MyS, MyB, MyEQ, MyXML.MyRow, RLcz, RLcy, RLcx, "16")
            End If
            ' Round HSS takes priority over the slender-section branch because of the ElseIf. A
            ' slender round HSS is therefore reduced only by the D/t rule here.
            If MyS.Type = Beam_Type.Round_HSS Then
                Dim D_To_t As Double = MyS.D / MyS.tP
                Dim LimitP As Double = 0.11 * MyS.E / MyS.Fy
                Dim LimitR As Double = 0.45 * MyS.E / MyS.Fy
                ResTemp = AISC_360_22_Fcr_E3_E4(kLr_Orig, MyS, MyB, MyEQ, MyXML, RLcz, RLcy, RLcx, "22")

                MyXML.Add_FractionSimple("Lim", "p", "0.11 E", "", "f", "y", Math.Round(LimitP, 3), " ")
                MyXML.Add_FractionSimple("Lim", "r", "0.45 E", "", "f", "y", Math.Round(LimitR, 3), " ")
                MyXML.Add_FractionSimple(GREEK_Lamda, "section", "D", "", "t", "p", Math.Round(D_To_t, 3), " for pipe section")
                Dim Aeff As Double
                ' Worked example with E=29000 and Fy=50: LimitP=63.8 and LimitR=261. D/t=100 falls
                ' between them, giving Aeff = (1102/5000 + 0.667)A = 0.887A. Beyond LimitR, Aeff
                ' is 0, which drives the stress to zero.
                If D_To_t <= LimitP Then
                    Aeff = MyS.A
                    MyXML.Add_TwoParameterMultiply("A", "eff", "", "", "A", "", Math.Round(Aeff, 3), "in2 lamda smaller equal to lamda.p")
                ElseIf D_To_t > LimitR Then
                    Aeff = 0
                    MyXML.Add_SimpleEqual("A", "eff", "0", " lamda larger than Lamda.R set as limit in code")
                Else
                    Aeff = (0.038 * MyS.E / (MyS.Fy * D_To_t) + 2 / 3) * MyS.A
                    MyXML.Add_SimpleEqual("A", "eff", "(0.038 E/(Fy " & GREEK_Lamda & ".section) + 2/3) A = " & Math.Round(Aeff, 3), "in2 lamda between lamda.p and lamda.r")
                End If
                ' The stress is scaled by the effective-area fraction, which relies on MyS.A being
                ' nonzero.
                ResTemp = ResTemp * (Aeff / MyS.A)
                MyXML.Add_FractionSimple("F", "cr", "A", "eff", "A", "section", Math.Round(ResTemp, 3), " ksi")
            ElseIf MyS.WebIsCompact > 1 Or MyS.FlangeIsCompact > 1 Then
                s1 = "Section is slender for elements buckling according to section E.7."
                MyXML.MyRow.Add("<row><c><x v='" & s1 & "'/></c></row>")
                ResTemp = AISC_360_16_Fcr_E3_E4(kLr_Orig, MyS, MyB, MyEQ, MyXML.MyRow, RLcz, RLcy, RLcx, "16")

                Dim LimitFlange1 As Double
                Dim LimitFlange2 As Double
                ' These two constants are the c1 and c2 factors passed to AISC_360_EQ_E7_3. The
                ' same pair is used for both the flange and the web widths.
                Select Case MyS.Type
                    Case Beam_Type.DoubleLip
                        LimitFlange1 = 0.2
                        LimitFlange2 = 1.38
                    Case Else
                        LimitFlange1 = 0.22
                        LimitFlange2 = 1.49
                End Select
                Dim LamdaWeb As Double
                Dim LamdaFlange As Double
                Dim LamdaRWeb As Double
                Dim LamdaRFalnge As Double
                ' All four values are ByRef outputs and start at zero here. A section type the
                ' helper does not handle leaves them at zero.
                AISC_360_16_SetLamdasAndLimits(MyS, LamdaWeb, LamdaFlange, LamdaRFalnge, LamdaRWeb)

                ' Filled pipe reaches this point but gets no effective-area reduction, so its
                ' stress is used as computed by the E3/E4 routine.
                Select Case MyS.Type
                    Case Beam_Type.Round_HSS, Beam_Type.Pipe_Conc_or_Asphalt_Filled
                    Case Else
                        MyXML.Add_SimpleEqual(GREEK_Lamda, "web", Math.Round(LamdaWeb, 3), " limit")
                        MyXML.Add_SimpleEqual(GREEK_Lamda, "flange", Math.Round(LamdaFlange, 3), " limit")
                        MyXML.Add_SimpleEqual(GREEK_Lamda, "r.web", Math.Round(LamdaRWeb, 3), " limit")
                        MyXML.Add_SimpleEqual(GREEK_Lamda, "r.flange", Math.Round(LamdaRFalnge, 3), " limit")
                        ' Lim1 and Lim2 scale λr by sqrt(Fy/Fcr) and are only written to the
                        ' output. AISC_360_EQ_E7_3 decides on Lamda against LamdaR.
                        Dim Lim1 As Double = LamdaRWeb * Sqrt(MyS.Fy / ResTemp)
                        Dim Lim2 As Double = LamdaRFalnge * Sqrt(MyS.Fy / ResTemp)
                        MyXML.Add_OneParameterMergeTwoParameterFractionWithExponent(GREEK_Lamda, "lim.web", GREEK_Lamda, "r.web", "", "f", "y", "f", "cr", Math.Round(Lim1, 3), "0.5", " Eq. E7-2")
                        MyXML.Add_OneParameterMergeTwoParameterFractionWithExponent(GREEK_Lamda, "lim.flange", GREEK_Lamda, "r.flange", "", "f", "y", "f", "cr", Math.Round(Lim2, 3), "0.5", " Eq. E7-2")

                        Dim beff As Double = AISC_360_EQ_E7_3(MyS.bf, LamdaFlange, LamdaRFalnge, LimitFlange1, LimitFlange2, ResTemp, MyS.Fy, MyXML, "B")
                        Dim tf As Double = MyS.tf
                        Dim tw As Double = MyS.tw
                        ' alphaf counts how many flanges contribute to the effective area, and
                        ' alphaw counts the webs. DoubleLip uses the plate thickness tP for both
                        ' and counts two webs, while I_Shape_Built_Up counts one flange.
                        Dim alphaf As Double = 2 '1 or 2 
                        Dim alphaw As Double = 1 '1 or 2 
                        If MyS.Type = Beam_Type.DoubleLip Then
                            tf = MyS.tP
                            tw = MyS.tP
                            alphaw = 2
                        End If
                        If MyS.Type = Beam_Type.I_Shape_Built_Up Then
                            alphaf = 1
                        End If
                        MyXML.Add_SimpleEqual(GREEK_ALPHA, "f", Math.Round(alphaf, 2), "")
                        MyXML.Add_SimpleEqual(GREEK_ALPHA, "w", Math.Round(alphaw, 2), "")
                        ' The web width is the depth less the counted flange thicknesses, e.g.
                        ' D=12, tf=0.5 and alphaf=2 give 11.
                        Dim deff As Double = AISC_360_EQ_E7_3(MyS.D - alphaf * tf, LamdaWeb, LamdaRWeb, LimitFlange1, LimitFlange2, ResTemp, MyS.Fy, MyXML, "D")
                        ' Worked example: deff=11, tw=0.3, beff=8, tf=0.5, alphaw=1 and alphaf=2
                        ' give 3.3 + 8 = 11.3 in2.
                        Dim Aeff As Double = alphaw * deff * tw + alphaf * beff * tf
                        MyXML.Add_SimpleEqual("A", "eff", "a.w D.eff tw + a.f Beff tf = " & Math.Round(Aeff, 3), "in2")
                        ResTemp = ResTemp * (Aeff / MyS.A)
                        MyXML.Add_FractionSimple("F", "cr", "A", "eff", "A", "section", Math.Round(ResTemp, 3), " ksi")
                End Select


            End If
            ' Ra is the code's resistance factor from MyC. The report shows Ra, then Ra times the
            ' critical stress.
            MyXML.MyRow.Add("<row><c><x v='Design F" & "'/><s v='u'/><x v='= " _
                               & Math.Round(MyC.Ra, 3) & " F'/><s v='cr'/><x v='= " & Math.Round(MyC.Ra * ResTemp, 2) & "ksi'/></c></row>")
            Return ResTemp * MyC.Ra

        End Function

        Public Function AISC_360_16_Fcr_E3_E4(ByRef klr As Double, ByRef MyS As SteelBeam, ByRef MyB As Beam_Check,
                                              ByRef MyEQ As String, ByRef MyCalc As List(Of String), ByRef RLcx As Double, ByRef RLcy As Double, ByRef RLcz As Double,
                                              Optional ByVal CodeString As String = "16") As Double
            'Equation E3-4
            Dim FeMin As Double
            Dim s As String
            ' The E3-2/E3-3 choice compares kL/r with 4.71 sqrt(E/Fy). For E=29000 and Fy=50 that
            ' limit is about 113.4.
            Dim FeLimit As Double = 4.71 * (MyS.E / MyS.Fy) ^ 0.5
            ' Elastic buckling stress. For klr=60 it is 9.87*29000/3600 = 79.5 ksi.
            Dim Fe As Double = Pi ^ 2 * MyS.E / (klr ^ 2)
            MyCalc.Add("<row><c><x v='F'/><s v='e'/><x v='=" & Mod_Math.GREEK_PI & "'/><e v='2'/></c>" &
                                 "<f v='0'><n><x v='E'/></n>" &
                                    "<d><x v='(kL/r)'/><e v='2'/></d></f>" &
                                 "<c><x v=' = " & Math.Round(Fe, 2) & "ksi, Eq. E3-4'/></c></row>")
            If klr <= FeLimit Then
                s = "kL/r smaller than " & Math.Round(FeLimit, 2) & ", Equation E3-2 applies."
                MyCalc.Add("<row><c><x v='" & s & "'/></c></row>")
                ' Inelastic range. Continuing the example, 0.658^(50/79.5) * 50 = 0.768 * 50 =
                ' 38.4 ksi.
                FeMin = ((0.658) ^ (MyS.Fy / Fe)) * MyS.Fy
                MyCalc.Add("<row><c><x v='F'/><s v='cr'/><x v='= 0.658'/><e v='(Fy/Fe)'/></c>" &
                                    "<x v='F'/><s v='y'/>" &
                                    "<c><x v=' = " & Math.Round(FeMin, 2) & "ksi, Eq. E3-2'/></c></row>")

                MyEQ = "AISC 360-" & CodeString & ": E3-2"
            Else
                s = "kL/r greater than " & Math.Round(FeLimit, 2) & ", Equation E3-3 applies."
                MyCalc.Add("<row><c><x v='" & s & "'/></c></row>")
                ' Elastic range: the critical stress is 0.877 Fe, with no dependence on Fy.
                FeMin = 0.877 * Fe
                s = "Fcr= 0.877 Fe= " & Math.Round(FeMin, 2) & "ksi, Eq. E3-3."
                MyCalc.Add("<row><c><x v='" & s & "'/></c></row>")
                MyEQ = "AISC 360-" & CodeString & ": E3-3"
            End If
            'results for KL limitation, add torsional buckling if necessary
            Dim TorsionalCheck As Boolean = False
            ' Four section types set the flag, but the Select below assigns Fe2 only for
            ' Wide_Flange and C_Shape_Built_Up. The other two keep Fe2 at its default of zero.
            If MyS.Type = Beam_Type.Wide_Flange Then TorsionalCheck = True
            If MyS.Type = Beam_Type.C_Shape_Built_Up Then TorsionalCheck = True
            If MyS.Type = Beam_Type.T_Shape_StructuralT Then TorsionalCheck = True
            If MyS.Type = Beam_Type.I_Shape_Built_Up Then TorsionalCheck = True

            If TorsionalCheck Then
                s = "Examine torsional-flexural buckling, Section E4"
                MyCalc.Add("<row><c><x v='" & s & "'/></c></row>")
                ' The torsional length uses Kx and Lb. G is scaled in proportion to E, so E=29000
                ' gives G=11200.
                Dim KLz As Double = MyB.Kx * MyB.Lb * 12
                Dim Fe2 As Double
                Dim G As Double = MyS.E * 11200.0 / 29000.0
                Select Case MyS.Type
                    Case Beam_Type.Wide_Flange
                        Fe2 = (Pi ^ 2 * MyS.E * MyS.Cw / (KLz ^ 2) + G * MyS.J) * (1 / (MyS.Ixx + MyS.Iyy))
                        s = "Fe2= (" & Mod_Math.GREEK_PI & "^2 E Cw/ Lt^2 + G J) /(Ixx+Iyy)" & Math.Round(Fe2, 2) & " ksi Eq. E4-2"
                        MyCalc.Add("<row><c><x v='" & s & "'/></c></row>")

                    Case Beam_Type.C_Shape_Built_Up
                        'E4-3
                        Dim FexMinor As Double = Pi ^ 2 * MyS.E / (RLcx ^ 2)
                        Dim FeyMinor As Double = Pi ^ 2 * MyS.E / (RLcy ^ 2)
                        ' RLcx and RLcz here carry the caller's strong-axis (Lx) and Lb ratios
                        ' respectively.
                        Dim FezMinor As Double = (Pi ^ 2 * MyS.E * MyS.Cw / (RLcz ^ 2) + G * MyS.J) * 1 / (MyS.A * MyS.rT ^ 2)
                        Dim Hflex As Double = 1
                        ' With Hflex fixed at 1, this expression reduces to the smaller of
                        ' FexMinor and FezMinor. For example, Fex=80 and Fez=50 give (130 - 30)/2
                        ' = 50.
                        Fe2 = (FexMinor + FezMinor) / (2 * Hflex) * (1 - Sqrt(1 - 4 * FexMinor * FezMinor * Hflex / (FexMinor + FezMinor) ^ 2))
                        s = "Fe2= (Fex + Fez) / (2 Hflex) * (1 - Sqrt(1 - 4 * Fex * Fez * Hflex / (Fex + Fez) ^ 2))" & Math.Round(Fe2, 2) & " ksi, Eq. E4-3"
                        MyCalc.Add("<row><c><x v='" & s & "'/></c></row>")

                End Select
                s = "Use Fe2 in equations E3-2 or E3-3"
                Fe = Fe2
                MyCalc.Add("<row><c><x v='" & s & "'/></c></row>")

                Dim Fcr2T As Double
                ' The branch is still chosen from klr against FeLimit, not from Fe2. Fe2 only
                ' replaces Fe inside the chosen equation.
                If klr <= FeLimit Then
                    s = "kL/r smaller than " & Math.Round(FeLimit, 2) & ", Equation E3-2 applies."
                    MyCalc.Add("<row><c><x v='" & s & "'/></c></row>")
                    Dim LastFcr2T As Double = ((0.658) ^ (MyS.Fy / Fe)) * MyS.Fy
                    MyCalc.Add("<row><c><x v='F'/><s v='cr2T'/><x v='= 0.658'/><e v='(Fy/Fe)'/></c>" &
                                 "<x v='F'/><s v='y'/>" &
                                 "<c><x v=' = " & Math.Round(LastFcr2T, 2) & "ksi, Eq. E3-2'/></c></row>")
                    Fcr2T = LastFcr2T
                    ' MyEQ is set here whether or not the torsional stress ends up controlling, so
                    ' it reports the E4 pass's equation.
                    MyEQ = "AISC 360-" & CodeString & ": E3-2"
                Else
                    s = "kL/r greater than " & Math.Round(FeLimit, 2) & ", Equation E3-3 applies."
                    MyCalc.Add("<row><c><x v='" & s & "'/></c></row>")
                    Fcr2T = 0.877 * Fe
                    s = "Fcr2T= 0.877 Fe= " & Math.Round(Fcr2T, 2) & "ksi, Eq. E3-3."
                    MyCalc.Add("<row><c><x v='" & s & "'/></c></row>")
                    MyEQ = "AISC 360-" & CodeString & ": E3-3"
                End If
                ' Only a lower torsional stress replaces the flexural one, so the returned value
                ' is the minimum of the two.
                If Fcr2T < FeMin Then
                    FeMin = Fcr2T
                    s = "Fcr2T controls design."
                    MyCalc.Add("<row><c><x v='" & s & "'/></c></row>")
                End If
            End If
            Return FeMin

        End Function

        ''' <summary>
        ''' AISC Compact or Nocompact elements (AISC Ed. 14-16 Table B4.1a)-(AISC Ed. 15-22 Table B4.1a)
        ''' </summary>
        Public Function AISC_360_EQ_E7_3(ByRef bInit As Double, ByRef Lamda As Double, ByRef LamdaR As Double, ByRef c1 As Double, ByRef c2 As Double, ByRef Fcr As Double, ByRef Fy As Double, ByRef MyXML As MyXML_Result, ByRef NameParam As String) As Double
            ' Effective width of one plate element. It returns the full width when Lamda does not
            ' exceed LamdaR; otherwise the width is reduced by the elastic local buckling stress
            ' Fel relative to Fcr.
            Dim beff As Double

            If Lamda <= LamdaR Then
                beff = bInit
                MyXML.Add_TwoParameterMultiply(NameParam, "eff", "", "", NameParam, "init", Math.Round(beff, 3), " lamda smaller equal to LamdaR")
            Else
                Dim Fel As Double
                MyXML.Add_SimpleText("Lamda greater than slenderness limit Lamda.R")
                ' Worked example: c2=1.49, LamdaR=13.5, Lamda=20 and Fy=50 give Fel = (1.006)^2 *
                ' 50 = 50.6 ksi.
                Fel = (c2 * LamdaR / Lamda) ^ 2 * Fy
                MyXML.Add_SimpleEqual("f", "el", "(c2  LamdaR/Lamda)^ 2  Fy = " & Math.Round(Fel, 3), " ksi")
                ' Continuing with Fcr=38.4 and c1=0.22: sqrt(50.6/38.4) = 1.148, and 1.148 * (1 -
                ' 0.22*1.148) = 0.858, so beff = 0.858 bInit.
                beff = bInit * (1 - c1 * Math.Sqrt(Fel / Fcr)) * Math.Sqrt(Fel / Fcr)
                MyXML.Add_SimpleEqual(NameParam, "eff", NameParam & ".init (1 - c1 Sqrt(Fel/Fcr)) Sqrt(Fel/Fcr) = " & Math.Round(beff, 3), " ksi")
            End If
            Return beff
        End Function

        ''' <summary>
        ''' Fills the web and flange width-to-thickness ratios and their λr limits for the section
        ''' type. Outputs are ByRef in the order web, flange, flange limit, web limit. Types not
        ''' listed leave the caller's values untouched.
        ''' </summary>
        Public Sub AISC_360_16_SetLamdasAndLimits(ByRef MyS As SteelBeam,
                                                  ByRef LamdaWeb As Double, ByRef LamdaFlange As Double,
                                                  ByRef LamdaRFlange As Double, ByRef LamdaRWeb As Double)
            Select Case MyS.Type
                Case Beam_Type.Wide_Flange
                    ' Wide flanges use half the flange width. For example, bf=8 and tf=0.5 give 8,
                    ' and with E/Fy=580 the limits are 13.49 (flange) and 35.88 (web).
                    LamdaFlange = MyS.bf * 0.5 / MyS.tf
                    LamdaWeb = MyS.T / MyS.tw
                    LamdaRFlange = 0.56 * (MyS.E / MyS.Fy) ^ 0.5
                    LamdaRWeb = 1.49 * (MyS.E / MyS.Fy) ^ 0.5
                Case Beam_Type.C_Shape_Built_Up
                    ' The built-up C flange uses the full width bf, unlike the wide flange case
                    ' above.
                    LamdaFlange = MyS.bf / MyS.tf
                    LamdaWeb = MyS.T / MyS.tw
                    LamdaRFlange = 0.56 * (MyS.E / MyS.Fy) ^ 0.5
                    LamdaRWeb = 1.49 * (MyS.E / MyS.Fy) ^ 0.5
                Case Beam_Type.Round_HSS, Beam_Type.Square_HSS, Beam_Type.Pipe_Conc_or_Asphalt_Filled
                    ' Only Round_HSS keeps D/tP. Square HSS and filled pipe get a fixed ratio of
                    ' 2. The limit 0.11 E/Fy has no square root, and web and flange share every
                    ' value.
                    LamdaWeb = MyS.D / MyS.tP
                    If MyS.Type <> Beam_Type.Round_HSS Then
                        LamdaWeb = 2
                    End If
                    LamdaFlange = LamdaWeb
                    LamdaRFlange = 0.11 * (MyS.E / MyS.Fy)
                    LamdaRWeb = LamdaRFlange
                Case Beam_Type.DoubleLip
                    ' DoubleLip ratios use the clear width, with two plate thicknesses removed
                    ' from bf and from D.
                    LamdaFlange = (MyS.bf - 2 * MyS.tP) / MyS.tP
                    LamdaWeb = (MyS.D - 2 * MyS.tP) / MyS.tP
                    LamdaRFlange = 1.4 * (MyS.E / MyS.Fy) ^ 0.5
                    LamdaRWeb = LamdaRFlange
                Case Beam_Type.I_Shape_Built_Up
                    LamdaFlange = MyS.bf / MyS.tf
                    LamdaWeb = MyS.D / MyS.tw
                    LamdaRFlange = 0.45 * (MyS.E / MyS.Fy) ^ 0.5
                    LamdaRWeb = LamdaRFlange
            End Select

        End Sub


#End Region

    End Class
End Module
End Namespace
