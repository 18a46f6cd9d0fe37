' Computes the wave overtopping flow rate at a wall and writes each step, value and equation
' choice to an XML result report, along with ASCE 7 helpers for design wave height, wave period,
' wavelength, scour depth, pile wave force, runup labels and an obliqueness factor.
' OvertopFlowRate reads stage elevations, computes two freeboards and the foreshore depth, and
' checks the foreshore slope. When EuroTopEquation is 1 it picks one of equations 6-49 to 6-54;
' otherwise it uses the fixed code. It then dispatches to the matching q_EQ_6_xx function, and
' each of these scales by SQRTgHmo3. The codes 0 to 7 are shared by EuroTopEquation, EQ_USED,
' OverTopMethodString and the combo box list, so the code and the list index must stay aligned.
' Class fields such as Hmo, Hs, Tp, L, Cp and Hdesign are read directly, so they must be set
' before these functions are called.
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_WavePressures
    Partial Class WaveAnalysisSettings
        Function OvertopFlowRate(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef ELW As Double, ByRef EL_SUR As Double, ByRef MyXML As MyXML_Result, ByRef MySIDE As Integer, ByRef EQ_USED As Integer, ByRef P3 As Project3D_Deep) As Double
            EQ_USED = 0
            ' A code of 0 or less means no overtopping is computed: the function returns -1 before
            ' anything is logged, and EQ_USED stays 0.
            If EuroTopEquation <= 0 Then Return -1
            MyXML.Add_SimpleText("Calculate water overtopping flow rates:")

            Dim S1 As Stage = DS.Staging(Windex).S(MyN)
            Dim ELtop As Double = S1.WallBottomActive 'top of the Wall
            ' Without the RT wall option, the ground surface elevation replaces the wall-based
            ' elevation, so d then equals dFloor.
            If DS.Staging(Windex).MyWall.UseRT_Wall = False Then ELtop = EL_SUR
            Dim ELbot As Double = S1.WallTopActive 'bottom of the tie (top of the wall)
            Dim d As Double = ELW - ELtop 'water depth to base of wall
            Dim dFloor As Double = ELW - EL_SUR 'genereal forsehore level
            MyXML.Add_SimpleEqual("d", "water", Math.Round(d, 3), DS.ProjectInfo.UnitL & " water depth to wall base")
            MyXML.Add_SimpleEqual("d", "f", Math.Round(dFloor, 3), DS.ProjectInfo.UnitL & " water depth to ground surface")
            Dim BETAr As Double = RAD(BETA)
            Dim BbaseB As Double
            Dim BtopB As Double
            Dim bB As Double 'height of the top berm
            Dim B As Double
            B = Return_BermHeightAndBaseWidth(S1, MySIDE, BtopB, bB, BbaseB, DS.ProjectInfo)
            MyXML.Add_SimpleEqual("B", "b.base", Math.Round(BtopB, 3), DS.ProjectInfo.UnitL & " berm width at base")
            MyXML.Add_SimpleEqual("B", "b.top", Math.Round(BbaseB, 3), DS.ProjectInfo.UnitL & " top berm width")
            MyXML.Add_SimpleEqual("h", "b", Math.Round(B, 3), DS.ProjectInfo.UnitL & " berm height")
            ' The average width is only reported; it does not enter the flow rate calculation.
            Dim Bavg As Double = 0.5 * (BbaseB + BtopB)
            MyXML.Add_FractionTwoByOne("B", "eq", "B", "b.base", "", "B", "b.top", "", "2", "", "", Math.Round(Bavg, 3), DS.ProjectInfo.UnitL & " average berm widht")
            ' Rc is the water level minus the surface elevation that Y_SurfaceGeneral returns for
            ' this stage at berm height bB. It is used as a depth: the denominator of rat.1 and
            ' the h passed to equations 6-51 to 6-54.
            Dim Rc As Double = ELW - Y_SurfaceGeneral(MyN, bB, DS, P3) 'free broard with some changes
            Dim Lwave As Double = ReturnWaveLength(WaveLengthMethod, DS.ProjectInfo, MyXML)
            ' Wave steepness feeds every breaking-wave equation through the divisor h times s_mo,
            ' so a short wavelength raises it and lowers q.
            Dim s_mo As Double = Hmo / Lwave
            MyXML.Add_SimpleEqual("H", "mo", Math.Round(Hmo, 3), DS.ProjectInfo.UnitL)
            MyXML.Add_FractionSimple("s", "mo", "", "H", "mo", "", "", "L", "wave", "", "", Math.Round(s_mo, 3), " wave steepness")
            Dim EqUsed As Integer = EuroTopEquation
            ' Rcr is the crest freeboard that all six q equations use as Rc. It is negative when
            ' the wall top lies below the water level.
            Dim Rcr As Double = S1.WallTopActive - ELW
            MyXML.Add_TwoParameterSubtract("R", "c", "EL", "wall.top", "EL", "water", Math.Round(Rcr, 3), DS.ProjectInfo.UnitL)

            'evalualte foreshore
            Dim ShouldInclude As Boolean = True
            ' Only values 0 and 2 are handled, and ShouldInclude starts True. Any other value
            ' therefore counts the foreshore without checking its slope.
            Select Case InfluenceOfForeshore
                Case 0
                    'calculate slope of the foreshore
                    Dim Alpha As Double
                    Dim AlphaPass As Boolean
                    If MySIDE > 0 Then
                        AlphaPass = SingleStageSurfaceAlpha(Alpha, S1, False)
                    Else
                        AlphaPass = SingleStageSurfaceAlpha(Alpha, S1, True)
                    End If

                    If AlphaPass Then
                        MyXML.Add_SimpleEqual(GREEK_ALPHA, "surface", Math.Round(DEG(Alpha), 2), "deg single surface angle")
                        ' Alpha is rounded in radians, so an angle below about 0.005 rad (roughly
                        ' 0.3 deg) counts as flat and the foreshore is dropped.
                        If Math.Round(Alpha, 2) = 0 Then
                            ShouldInclude = False
                            MyXML.Add_SimpleText("Surface angle is close to zero, foreshore action ignored.")
                        Else

                            MyXML.Add_SimpleEqual(GREEK_ALPHA, "surface", Math.Round(DEG(Alpha), 2), "deg approximate surface angle")
                            ' Tangent 0.1 is a 1:10 slope. A 5 deg surface (tan 0.087) is
                            ' included, while a 6 deg surface (tan 0.105) ends the calculation
                            ' with -2.
                            If Math.Abs(Math.Tan(Alpha)) <= 0.1 Then
                                MyXML.Add_SimpleText("Tangent of surface angle is smaller equal to 0.1, foreshore action included.")
                                ShouldInclude = True

                            Else
                                MyXML.Add_SimpleText("Tangent of surface angle is greater than 0.1, foreshore cannot be made based on current methods.")
                                ' This return comes before the equation code is applied, so
                                ' EQ_USED stays 0 even when a fixed equation was selected.
                                Return -2
                            End If


                        End If
                    Else
                        MyXML.Add_SimpleEqual(GREEK_ALPHA, "surface", Math.Round(DEG(Alpha), 2), "deg approximate surface angle for irregular berm")
                        MyXML.Add_SimpleText("Freshore action included in overtopping calculations.")
                        ShouldInclude = True
                    End If
                Case 2
                    ShouldInclude = False
                    MyXML.Add_SimpleText("Freshore action ignored by user selection.")


            End Select

            ' Only code 1 selects an equation automatically. Codes 2 to 7 skip this block and use
            ' that equation directly, whatever the foreshore and freeboard ratios are.
            If EuroTopEquation = 1 Then
                ' Equation 6-49 is the default and stays in force whenever the foreshore is
                ' excluded.
                EqUsed = 2
                MyXML.Add_SimpleText("Overtopping calculations performed according to EuroTop equations, initially as EQ. 6-49:")
                ' Rat is the crest freeboard relative to wave height. Its 1.35 threshold separates
                ' low-freeboard from high-freeboard equations, and the q functions clamp r1 on the
                ' same boundary.
                Dim Rat As Double = Rcr / Hmo
                MyXML.Add_FractionSimple("rat", "2", "R", "c", "H", "mo", Math.Round(Rat, 3), " ")

                If ShouldInclude Then
                    MyXML.Add_SimpleText("For foreshore action:")
                    ' Example: dFloor 4 and Rc 5 give 0.8, which is above 0.6, so the
                    ' vertical-wall branch runs.
                    Dim Rat1 As Double = dFloor / Rc
                    MyXML.Add_FractionSimple("rat", "1", "d", "f", "H", "mo", Math.Round(Rat1, 3), " ")
                    If Rat1 > 0.6 Then
                        MyXML.Add_SimpleText("rat.1 is greater than 0.6 treat case as vertical wall:")
                        ' Continuing that example with Hmo 2 and L 60: v2 is 25 / 120 = 0.208,
                        ' which is below 0.23, so Rat then chooses between 6-51 and 6-52. The
                        ' divisor is Hmo times the class member L.
                        Dim v2 As Double = Math.Pow(Rc, 2) / (Hmo * L)
                        MyXML.Add_FractionOneByTwo("v", "2", "h", "s.water", "2", "H", "mo", "", "L", "", "", Math.Round(v2, 3), " ")
                        If v2 < 0.23 Then
                            If Rat < 1.35 Then
                                EqUsed = 4
                                MyXML.Add_SimpleText("v2 smaller than 0.23 and rat.2 is smaller than 1.35, low freeboard use Eq. 6-51.")

                            Else
                                EqUsed = 5
                                MyXML.Add_SimpleText("v2 smaller than 0.23 and rat.2= 1.35 or greater, low freeboard use Eq. 6-52.")
                            End If
                        Else
                            EqUsed = 3
                            MyXML.Add_SimpleText("v2= 0.23 or greater, no possible breaking use Eq. 6-50.")
                        End If
                    Else
                        MyXML.Add_SimpleText("rat.1 is greater than 0.6 treat as composite wall (shape)")
                        ' Example: Rc 3, dFloor 2, Hmo 2, L 30 gives 6/60 = 0.1, below 0.65, so
                        ' Eq. 6-53 or 6-54 is chosen.
                        Dim v2 As Double = Rc * dFloor / (Hmo * L)
                        MyXML.Add_FractionTwoByTwo("v", "2", "h", "s.water", "", "d", "f", "", "H", "mo", "", "L", "", "", Math.Round(v2, 3), " ")
                        ' The composite branch uses the threshold 0.65, while the vertical branch
                        ' uses 0.23.
                        If v2 >= 0.65 Then
                            EqUsed = 3
                            MyXML.Add_SimpleText("v2= 0.65 or greater, use Eq. 6-50.")
                        Else

                            If Rat < 1.35 Then
                                EqUsed = 6
                                MyXML.Add_SimpleText("v2 smaller than 0.65 and rat.2 is smaller than 1.35, low freeboard use Eq. 6-53.")

                            Else
                                EqUsed = 7
                                MyXML.Add_SimpleText("v2 smaller than 0.65 and rat.2= 1.35 or greater, low freeboard use Eq. 6-54.")
                            End If
                        End If

                    End If

                End If


            End If

            ' EQ_USED returns the equation code actually applied, so the caller can label the
            ' result with OverTopMethodString.
            EQ_USED = EqUsed
            Dim OverTop_Name As String = OverTopMethodString(EqUsed)
            If OverTop_Name <> "" Then MyXML.Add_SimpleText(OverTop_Name)
            Dim MyBack2 As Double
            ' A code outside 2 to 7 (for example a value above 7) matches no case, so 0 is
            ' returned.
            Select Case EqUsed

                ' Equations 6-49 and 6-50 depend only on Hmo and the crest freeboard Rcr, not on
                ' the foreshore depth or the steepness.
                Case 2
                    'q_EQ_6_49
                    MyBack2 = q_EQ_6_49(Hmo, Rcr, DS.ProjectInfo, MyXML)
                Case 3
                    'q_EQ_6_50
                    MyBack2 = q_EQ_6_50(Hmo, Rcr, DS.ProjectInfo, MyXML)
                Case 4
                    'q_EQ_6_51
                    MyBack2 = q_EQ_6_51(Hmo, Rcr, Rc, s_mo, DS.ProjectInfo, MyXML)

                Case 5
                    'q_EQ_6_52
                    MyBack2 = q_EQ_6_52(Hmo, Rcr, Rc, s_mo, DS.ProjectInfo, MyXML)

                Case 6
                    'q_EQ_6_53
                    MyBack2 = q_EQ_6_53(Hmo, Rcr, s_mo, dFloor, Rc, DS.ProjectInfo, MyXML)

                Case 7
                    'q_EQ_6_54
                    MyBack2 = q_EQ_6_54(Hmo, Rcr, s_mo, dFloor, Rc, DS.ProjectInfo, MyXML)


            End Select


            Return MyBack2


        End Function
        ''' <summary>
        ''' Returns the label for an equation code from 0 to 7, or an empty string for any other
        ''' code. OvertopFlowRate then skips the report line.
        ''' </summary>
        Shared Function OverTopMethodString(ByRef EQ As Integer) As String
            Select Case EQ
                Case 0
                    Return "Do Not calculate overtopping"
                Case 1
                    Return "Automatic selection with EurOtop"
                Case 2
                    Return "EurOtop (6.49): For walls without an influencing foreshore"
                Case 3
                    Return "EurOtop (6.50): For vertical and composite walls without breaking waves"
                Case 4

                    Return "EurOtop (6.51): For vertical wall with breaking wave and possible low freeboard"
                Case 5

                    Return "EurOtop (6:52): For vertical wall with breaking wave and possible high freeboard"

                Case 6

                    Return "EurOtop (6:53): For composite wall with breaking wave and possible low freeboard"

                Case 7

                    Return "EurOtop (6:54): For composite wall with breaking wave and possible low freeboard"

            End Select

            Return ""
        End Function
        ''' <summary>
        ''' Gives abbreviated labels for the same codes 0 to 7, in the same order as
        ''' OverTopMethodString.
        ''' </summary>
        Shared Function OverTopMethodShortString(ByRef EQ As Integer) As String
            Select Case EQ
                Case 0
                    Return "Do not calculate overtopping"
                Case 1
                    Return "Automatic selection with EurOtop"
                Case 2
                    Return "EurOtop (6.49): without foreshore"
                Case 3
                    Return "EurOtop (6.50): Vert/Comp. wlls w/o braking waves"
                Case 4

                    Return "EurOtop (6.51): Vert. wall, breaking wave, low freeboard"
                Case 5

                    Return "EurOtop (6:52): Vert. wall, breaking wave, high freeboard"

                Case 6

                    Return "EurOtop (6:53): Comp. wall, breaking wave, low freeboard"

                Case 7

                    Return "EurOtop (6:54): Comp. wall, breaking wave, low freeboard"


            End Select

            Return ""
        End Function
        Shared Sub PopulateOverTopComboBox(ByRef c As ComboBox)
            c.Items.Clear()
            ' The loop fills the items in code order, so a selected index can be stored directly
            ' as EuroTopEquation.
            For i As Integer = 0 To 7
                c.Items.Add(OverTopMethodString(i))
            Next

        End Sub
        Function q_EQ_6_49(ByRef Hmo1 As Double, ByRef Rc As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            ' Example: Rc 1 and Hmo 2 give (1.06)^1.3 = 1.079, and 0.054 times exp(-1.079) =
            ' 0.0184. Multiplied by sqrt(9.81 x 8) = 8.86, this is 0.163 m3/s, or about 163 litres
            ' per second.
            Dim MyBack As Double = 0.054 * Math.Exp(-((2.12 * Rc / Hmo1) ^ 1.3))
            ' The factor 1000 turns cubic metres into litres. Rc/Hmo is a ratio, so it needs no
            ' unit conversion, but the g·Hmo^3 term does.
            MyBack *= SQRTgHmo3(Hmo1, MyI) * 1000
            If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("q", "overtop", "0.054 Exp(-(2.12 Rc/Hmo)^1.3) (g.acc hmo.meters^3)^0.5 *1000 = " & Math.Round(MyBack, 2), " liters per second, Eq. 6-49")

            Return MyBack
        End Function
        Function SQRTgHmo3(ByRef Hmo1 As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim Hmo As Double = Hmo1
            ' Unit system 1 is treated as feet and converted to metres, so g 9.81 applies and the
            ' result is always metric. Example: 10 ft becomes 3.048 m, and sqrt(9.81 x 28.32) =
            ' 16.7.
            If MyI.UnitSystem = 1 Then Hmo *= 0.3048
            Dim G As Double = 9.81
            Return Math.Sqrt(G * (Hmo ^ 3))

        End Function
        Function q_EQ_6_50(ByRef Hmo1 As Double, ByRef Rc As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            Dim MyBack As Double = 0.062 * Math.Exp(-(2.61 * Rc / Hmo1))
            MyBack *= SQRTgHmo3(Hmo1, MyI) * 1000
            If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("q", "overtop", "0.062 Exp(-(2.61 Rc/Hmo)) (g.acc hmo.meters^3)^0.5 *1000 = " & Math.Round(MyBack, 2), " liters per second, Eq. 6-50")

            Return MyBack
        End Function
        Function q_EQ_6_51(ByRef Hmo1 As Double, ByRef Rc As Double, ByRef h As Double, ByRef s_mo As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            Dim r1 As Double = Rc / Hmo1
            ' Both clamps keep r1 inside the low-freeboard range that selects 6-51, even when the
            ' code was forced. For example, Rc 0.05 with Hmo 1 is raised to 0.101.
            r1 = Math.Max(0.101, r1)
            r1 = Math.Min(1.3499, r1)
            ' This form uses Hmo/(h s_mo) without a square root, unlike 6-52 to 6-54, and the
            ' report line shows the same form.
            Dim MyBack As Double = (0.0115 * (Hmo1 / (h * s_mo))) * Math.Exp(-(2.2 * r1))
            MyBack *= SQRTgHmo3(Hmo1, MyI) * 1000
            If MyXML IsNot Nothing Then
                MyXML.Add_FractionSimple("r", "r1", "R", "c", "H", "mo", Math.Round(r1, 3), " but between 0.101 and 1.3499")

                MyXML.Add_SimpleEqual("q", "overtop", "0.0115 (Hmo/(h s_mo)) * Exp(-(2.2 rr1)) (g.acc hmo.meters^3)^0.5 *1000 = " & Math.Round(MyBack, 2), " liters per second, Eq. 6-51")

            End If
            Return MyBack
        End Function
        Function q_EQ_6_52(ByRef Hmo1 As Double, ByRef Rc As Double, ByRef h As Double, ByRef s_mo As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            Dim r1 As Double = Rc / Hmo1
            ' Only a lower bound applies: r1 is held at 1.35 or above so that r1^-3 cannot exceed
            ' 1 / 1.35^3 = 0.406.
            r1 = Math.Max(1.35, r1)
            Dim MyBack As Double = 0.02 * (((Hmo1 / (h * s_mo)) ^ 0.5) * ((r1) ^ -3))
            MyBack *= SQRTgHmo3(Hmo1, MyI) * 1000
            If MyXML IsNot Nothing Then
                MyXML.Add_FractionSimple("r", "r1", "R", "c", "H", "mo", Math.Round(r1, 3), " but not smaller than 1.35")


                MyXML.Add_SimpleEqual("q", "overtop", "0.02(Hmo/(h * s_mo))^0.5 (rr1^-3) (g.acc hmo.meters^3)^0.5 *1000 = " & Math.Round(MyBack, 2), " liters per second, Eq. 6-52")

            End If
            Return MyBack
        End Function
        Function q_EQ_6_53(ByRef Hmo1 As Double, ByRef Rc As Double, ByRef s_mo As Double, ByRef d As Double, ByRef h As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            Dim r1 As Double = Rc / Hmo1
            ' Only an upper bound applies. A negative crest freeboard gives a negative r1, which
            ' makes the exponential greater than 1.
            r1 = Math.Min(1.34999, r1)

            ' The composite-wall factor 1.3 (d/h)^0.5 scales the vertical-wall form. With d 2 and
            ' h 3 it equals 1.3 x 0.816 = 1.06.
            Dim MyBack As Double = 1.3 * ((d / h) ^ 0.5) * 0.011 * ((Hmo1 / (h * s_mo)) ^ 0.5) * Math.Exp(-(2.2 * r1))
            MyBack *= SQRTgHmo3(Hmo1, MyI) * 1000
            If MyXML IsNot Nothing Then
                MyXML.Add_FractionSimple("r", "r1", "R", "c", "H", "mo", Math.Round(r1, 3), " but not greater than 1.35")

                MyXML.Add_SimpleEqual("q", "overtop", "1.3(df/h)^0.5 * 0.011(Hmo/(h s_mo))^0.5 Exp(-(2.2 rr1)) (g.acc hmo.meters^3)^0.5 *1000 = " & Math.Round(MyBack, 2), " liters per second, Eq. 6-53")

            End If
            Return MyBack

        End Function
        Function q_EQ_6_54(ByRef Hmo1 As Double, ByRef Rc As Double, ByRef s_mo As Double, ByRef d As Double, ByRef h As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            Dim r1 As Double = Rc / Hmo1
            ' As in 6-52, r1 is kept at 1.35 or above, so the r1^-3 term stays bounded.
            r1 = Math.Max(1.35, r1)
            Dim MyBack As Double = 1.3 * ((d / h) ^ 0.5) * 0.014 * ((Hmo1 / (h * s_mo)) ^ 0.5) * ((r1) ^ -3)
            MyBack *= SQRTgHmo3(Hmo1, MyI) * 1000
            If MyXML IsNot Nothing Then
                MyXML.Add_FractionSimple("r", "r1", "R", "c", "H", "mo", Math.Round(r1, 3), " but not smaller than 1.35")


                MyXML.Add_SimpleEqual("q", "overtop", "1.3 (df/h)^0.5 * 0.014(Hmo/h s_mo))^0.5 *(rr1^-3) (g.acc hmo.meters^3)^0.5 *1000 = " & Math.Round(MyBack, 2), " liters per second, Eq. 6-54")

            End If
            Return MyBack

        End Function
        Function ReturnCP_ASCE7() As Double

            ' Risk categories 0 to 3 map to fixed values. Category 4 returns the member Cp, and
            ' any other category returns 0.
            Select Case ASCE7_RISK_CATEGORY
                Case 0
                    Return 1.6
                Case 1
                    Return 2.8
                Case 2
                    Return 3.2
                Case 3
                    Return 3.5
                Case 4
                    Return Cp
            End Select

            Return 0
        End Function
        ''' <summary>
        ''' return the design wave height
        ''' </summary>
        ''' <param name="df">depth at toe</param>
        ''' <param name="ASCE_METHOD">Method used (2=in 2005/2010), 3 = 722</param>
        ''' <param name="ASCE_RISK_CATEGORY">If method=2 then riosk category available 0-4, if method=3 then 0-3</param>
        ''' <param name="ControllingWaveFrom100YEAR">Info completed from main project inof, if maximum wave was controlled by first principlames with hurricane events.</param>
        ''' <returns></returns>
        Function Hdesign_ASCE7_22(ByRef df As Double, ByRef ASCE_METHOD As Integer, ByRef ASCE_RISK_CATEGORY As Integer, ControllingWaveFrom100YEAR As Boolean) As Double
            Select Case ASCE_METHOD
                Case 0
                    ' Method 0 returns only the depth-limited height, 78% of the toe depth, and
                    ' ignores Hs and the risk category.
                    Return 0.78 * df
            End Select
            Dim DB1 As Double = 1.6 * Hs
            Dim DB2 = 0.78 * df
            Dim F As Double = 1
            ' The risk factor applies only when the 100-year wave controls. Category 0 and unknown
            ' categories keep F at 1.
            If ControllingWaveFrom100YEAR Then
                Select Case ASCE_RISK_CATEGORY
                    Case 0
                    Case 1
                        F = 1.3
                    Case 2
                        F = 1.35
                    Case 3
                        F = 1.4
                End Select
                DB1 *= F
            End If
            ' The depth limit caps the result. Example: Hs 2, category 2 and df 3 give min(4.32,
            ' 2.34) = 2.34, while df 6 gives min(4.32, 4.68) = 4.32.
            DB1 = Math.Min(DB1, DB2)
            Return DB1

        End Function

        Shared Function Tp_ASCE7_22_Equation539(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Hdesign As Double) As Double

            Dim G As Double = 32.2
            ' Unit systems 0 and 1 keep 32.2, and higher values switch to 9.81, so Hdesign must be
            ' in the matching length unit.
            If MyI.UnitSystem > 1 Then G = 9.81


            ' This local Cp hides the class member Cp that ReturnCP_ASCE7 returns. Example:
            ' Hdesign 3.22 ft gives 12.1 x sqrt(0.1) = 3.83 s.
            Dim Cp As Double = 12.1

            Return Cp * Math.Sqrt(Hdesign / G)

        End Function
        Shared Function WaveLength_ASCE7_22(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef df As Double, ByRef Tp As Double) As Double
            Dim G As Double = 32.2
            If MyI.UnitSystem > 1 Then G = 9.81
            'write wave length
            Dim L As Double = (G * Tp ^ 2) / (6.283185307179586) * (1 - Math.Exp(-(((6.283185307179586 / Tp) * Math.Sqrt(df / G)) ^ 2.5))) ^ 0.4
            Return L
        End Function

        Function Tp_ASCE7_22(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef ASCE_METHOD1 As Integer) As Double
            Select Case ASCE_METHOD1
                ' Methods 2 and 3 use the stored period Tp. Every other method derives the period
                ' from the member Hdesign through Equation539.
                Case 2, 3
                    Return Tp
            End Select
            Return Tp_ASCE7_22_Equation539(MyI, Hdesign)
        End Function
        Shared Function ScourDepth_ASCE722_NonBreakingWaves(ByRef Hdesign As Double, ByRef Df As Double, ByRef Lwaves As Double) As Double
            Dim HL As Double = 0.25 * Hdesign
            ' D1 is the relative depth 2π·df/L. Example: Hdesign 2, df 5 and L 50 give D1 0.628,
            ' sinh 0.670, and 0.5 / 0.583 = 0.86.
            Dim D1 As Double = (6.283185307179586 * Df) / Lwaves
            Dim DB As Double = HL / (Math.Sinh(D1) ^ 1.35)
            ' In shallow water sinh tends to 0, and df 0 gives an infinite quotient, so the cap
            ' keeps the scour depth at no more than Hdesign.
            DB = Math.Min(DB, Hdesign)
            Return DB
        End Function
        Shared Function ScourDepthSinglePile_ASCE722(ByRef dPILE As Double, IsSquare As Double) As Double
            ' Any nonzero IsSquare value selects 1.4 times the pile size; zero selects 2 times.
            If IsSquare <> 0 Then Return 1.4 * dPILE
            Return 2 * dPILE
        End Function

        Shared Function FwaveVerticalPile_ASCE7_NonBreaking(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef gWater As Double, ByRef Hdesign As Double, ByRef Dpile As Double, IsRect As Boolean) As Double
            ' Eq. 9.7.1-1
            Dim Cs As Double = 0.5 ' coefficient for shape
            ' The product Cs·Cd is 0.35 for a round pile and 1.125 for a rectangular one. The
            ' force grows with the square of the wave height.
            Dim Cd As Double = 0.7
            If IsRect Then Cd = 2.25
            Dim FonePile As Double = Cs * Cd * gWater * MyI.ConvG * Math.Pow(Hdesign, 2) * Dpile
            Return FonePile
        End Function
        Shared Function FwaveVerticalPile_ASCE7_Breaking(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef gWater As Double, ByRef Hdesign As Double, ByRef Dpile As Double, IsRect As Boolean) As Double
            ' Equation 9.7.1-1
            Dim Cs As Double = 0.5 ' coefficient for shape
            ' Breaking waves raise the round-pile Cd from 0.7 to 1.75 (Cs·Cd 0.875), while the
            ' rectangular value of 2.25 matches the non-breaking case.
            Dim Cd As Double = 1.75
            If IsRect Then Cd = 2.25
            Dim FonePile As Double = Cs * Cd * gWater * MyI.ConvG * Math.Pow(Hdesign, 2) * Dpile
            Return FonePile
        End Function
        Function ReturnWaveRunUpMethodDescribe() As String
            Select Case WaveRunUpMethod
                Case 0
                    Return "Runup: Ahrens 1981"
                Case 1
                    Return "Runup:  Alsop 1985"
                Case 2
                    Return "Runup: TAW 2002a"
                Case 3
                    ' Rough-surface options 2 and 3 return nothing here, so they fall through to
                    ' the single-space result, as unknown methods do.
                    Select Case WaveRunUp_Rough_Equation
                        Case 0
                            Return "Expl. rouch surface TAW 2002a"
                        Case 1
                            Return "Expl. rouch surface Stan"
                        Case 2

                        Case 3

                    End Select

                Case 4
                    Return "Runup: Ships PIANC 97"

            End Select
            Return " "

        End Function
        Shared Function WaveRunUp_ObliqueWavesFactor(ByRef BETA_DEG As Double, ByRef MyXML As MyXML_Result) As Double
            ' The angle's sign is dropped and it is limited to 80 deg, so the factor ranges from 1
            ' down to 0.824. Example: 30 deg gives 0.934, and 100 deg is treated as 80.
            Dim beta As Double = Math.Max(Math.Min(Math.Abs(BETA_DEG), 80), 0)
            Dim MyBack As Double = 1 - 0.0022 * beta
            If MyXML IsNot Nothing Then

                MyXML.Add_TwoParameterSubtract(GREEK_GAMMA, GREEK_BETA, "1", "", "0.0022 " & GREEK_BETA, "wave.deg", Math.Round(MyBack, 3), " wave obliqueness factor Eq. 5.13")
            End If

            Return MyBack
        End Function
        Shared Function WaveSteepness_So(ByRef Hwave As Double, ByRef Lo_wave As Double) As Double
            ' A zero wavelength gives an infinite or NaN steepness instead of raising an error.
            Return Hwave / Lo_wave
        End Function

    End Class

End Module
End Namespace
