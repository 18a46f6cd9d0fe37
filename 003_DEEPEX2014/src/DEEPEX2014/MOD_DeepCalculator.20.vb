Imports MathNet.Numerics.Integration
Imports Networker

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' Returns the horizontal stress at offset DX, DZ from a line load with vertical part MyPZ and
    ''' horizontal part MyPX, and writes every step to MyXML. The vertical part uses Boussinesq,
    ''' Terzaghi or DB33 for a surface load, or Melan for a load buried at depth d. The horizontal
    ''' part is always added afterwards at BoussinesqSubTerm.
    ''' </summary>
    Function SH_LineLoad(ByVal MyPX As Double, ByVal MyPZ As Double, ByVal v As Double, ByVal DZ As Double, ByVal DX As Double, ByVal IsSurface As Boolean, ByRef d As Double,
                         ByVal Hwall As Double, ByRef UseHwallEquationB As Boolean, ByRef OptEquationApproach As Integer, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation) As Double

        Dim MyQ1 As Double
        Dim m As Double
        Dim r As Double
        Dim n As Double
        Dim l As Double

        Dim R2 As Double, RI As Double, beta As Double
        Dim delta_Terminal As Double
        Dim th_s_X As Double, th_m_X As Double, th_p_X As Double
        Dim delta_x As Double
        Dim t1A As Double, t1B As Double, t1C As Double
        Dim t2A As Double, t2B As Double, t2C As Double
        Dim mm As Double, namings() As String, subscripts() As String, suscripts2() As String
        Dim superscripts() As String, powertypes() As String, postfix() As String
        Dim numPrefix() As String, denPrefix() As String

        ' Values 1 to 4 jump straight to a method label and skip the IsSurface and
        ' UseHwallEquationB tests, 4 to Terzaghi as in the overload without a report. Any other
        ' value, including 0, lets those flags choose the method. A jump made while IsSurface is
        ' False still ends at BoussinesqSubTerm with RI at 0.
        If OptEquationApproach > 0 Then
            Select Case OptEquationApproach
                Case 1
                    GoTo BoussinesqApproach
                Case 2
                    GoTo TerzaghiApproach
                Case 4
                    GoTo TerzaghiApproach
                Case 3
                    GoTo ChineseApproach
            End Select
        End If

        If IsSurface Then
            If UseHwallEquationB = False Then
BoussinesqApproach:
                ' r is the fourth power of the distance. For DX = 3 and DZ = 4, r = 25 ^ 2 = 625,
                ' so MyQ1 = 2 * MyPZ * 9 * 4 / (pi * 625) = 0.0367 MyPZ.
                r = (DX ^ 2 + DZ ^ 2) ^ 2
                MyQ1 = 2 * MyPZ * DX ^ 2 * DZ / (Math.PI * r)
                MyXML.Add_SimpleText("Calculate horizontal surcharge from Boussinesq Eq., Poulos and Davis Eq. 2.7.a:")
                MyXML.Add_ThreeParameterMerge(GREEK_DELTA_CAP + "r^4", "", "(" + GREEK_DELTA_CAP, "x", "2", "+", "", GREEK_DELTA_CAP, "z", "2", "", ")", "", "2", "", Math.Round(r, 3), " Eq. 2.7a")
                ReDim namings(2), subscripts(2), suscripts2(1), superscripts(2), powertypes(1), postfix(1), numPrefix(2), denPrefix(1)
                namings(0) = "2 P" : subscripts(0) = "z"
                namings(1) = GREEK_DELTA_CAP : subscripts(1) = "x" : superscripts(1) = "2"
                namings(2) = GREEK_DELTA_CAP : subscripts(2) = "z" : superscripts(2) = "2"

                postfix(0) = GREEK_PI : postfix(1) = GREEK_DELTA_CAP : powertypes(1) = "r" : suscripts2(1) = "4"
                MyXML.Add_FractionGeneric("Produced surcharge q", "h", numPrefix, namings, subscripts, superscripts, denPrefix, postfix, powertypes, suscripts2, Math.Round(MyQ1, 3), MyI.UnitS)
            Else
TerzaghiApproach:
                'Hwall equation where surcharge is vertical
                ' applied over a wall that is horizontally movable ('flexible') 
                ' an infinitely long support
                'modified from Terzaghi Theory Practice of soil mechanics 1967, page 78
                'eq. usually use z2 under a negetive sign for x>0, however based on sample 3
                'the negetive sign is removed under a sample 1 also

                'constrain parameters
                If (Hwall <= 0) Then Hwall = 1

                ' Hwall was forced to 1 if it was not positive, so the divisions below never
                ' divide by zero. Hwall is passed ByVal, so the caller does not see this change.
                MyXML.Add_SimpleText("Calculate horizontal surcharge from Terzaghi equations that use wall height:")
                m = Math.Max(Math.Abs(DX / Hwall), 0)
                MyXML.Add_TwoParameterFractionExtended("Factor m", "", GREEK_DELTA_CAP, "x", "", "H", "wall", "", CStr(Math.Round(m, 3)), " ", Math.Abs(Math.Round(DX, 3)), 1, 1, Math.Abs(Math.Round(Hwall, 3)))

                ' A negative DZ, meaning a point above the load, gives n = 0, so the m <= 0.4
                ' formula returns 0.
                n = Math.Max(DZ / Hwall, 0)
                MyXML.Add_TwoParameterFractionExtended("Factor n", "", GREEK_DELTA_CAP, "z", "", "H", "wall", "", CStr(Math.Round(n, 3)), " ", Math.Abs(Math.Round(DZ, 3)), 1, 1, Math.Abs(Math.Round(Hwall, 3)))

                If m <= 0.4 Then
                    'Terzaghi Theory practice of soil mechanism 1967, page 78
                    MyXML.Add_SimpleText("m is smaller equal than 0.4, thus:")
                    ' Example with Hwall = 10, DX = 2 and DZ = 5: m = 0.2 and n = 0.5, so MyQ1 =
                    ' 0.02 * MyPZ * 0.5 / 0.41 ^ 2 = 0.0595 MyPZ.
                    MyQ1 = 0.2 * MyPZ / Hwall * n / (0.16 + n ^ 2) ^ 2
                    ReDim namings(1), subscripts(1), suscripts2(3), superscripts(1), powertypes(3), postfix(3), numPrefix(1), denPrefix(3)
                    namings(0) = "2 P" : subscripts(0) = "z"
                    namings(1) = "n"
                    postfix(0) = "H" : powertypes(0) = "wall"
                    postfix(1) = "(0.16 +" : postfix(2) = "n" : suscripts2(2) = "2"
                    postfix(3) = ")" : suscripts2(3) = "2"

                    MyXML.Add_FractionGeneric("Produced surcharge q", "h", numPrefix, namings, subscripts, superscripts, denPrefix, postfix, powertypes, suscripts2, Math.Round(MyQ1, 3), MyI.UnitS)

                Else
                    'based on DB 33 appedix Wall In smi 4 (checked with excel and word)
                    MyQ1 = SH_LineLoad_ChinaDB33_T1008_2014(MyPZ, v, DZ, DX, IsSurface, d, Hwall, 2)

                    MyXML.Add_SimpleText("Calculate horizontal surcharge from DB33/T 1008-2014 equations that use wall height (rigid wall):")
                    ReDim namings(2), subscripts(2), suscripts2(3), superscripts(2), powertypes(3), postfix(3), numPrefix(2), denPrefix(3)
                    namings(0) = "4 P" : subscripts(0) = "z"
                    namings(1) = "n" : subscripts(1) = "1.x"
                    namings(2) = "n" : subscripts(2) = "2.z"
                    superscripts(1) = "2"
                    postfix(0) = GREEK_PI + " H" : powertypes(0) = "wall"
                    postfix(1) = "(n" : powertypes(1) = "1.x" : suscripts2(1) = "2"
                    postfix(2) = "+ n" : powertypes(2) = "2.z" : suscripts2(2) = "2"
                    postfix(3) = ")" : suscripts2(3) = "2"

                    MyXML.Add_FractionGeneric("Produced surcharge q", "h", numPrefix, namings, subscripts, superscripts, denPrefix, postfix, powertypes, suscripts2, Math.Round(MyQ1, 3), MyI.UnitS)

                End If

                ' Jumping over the ChineseApproach block keeps its report arrays from replacing
                ' the Terzaghi or DB33 ones. The horizontal-load term is still added after the
                ' jump.
                GoTo BoussinesqSubTerm

' This block gives MyQ1 the DB33 value that the pressure applied to the wall uses, at or below
' the load with a positive DX, and writes it to the report.
ChineseApproach:
                'based on DB 33 appedix Wall In smi 4, distributed surcharge was not considered. (checked with excel with rewrite force distribution)
                '  the z is direction upward, length measured from surface to tie position
                If (DZ >= 0) And (DX > 0) Then MyQ1 = SH_LineLoad_ChinaDB33_T1008_2014(MyPZ, v, DZ, DX, IsSurface, d, Hwall, 2)
                MyXML.Add_SimpleText("Calculate horizontal surcharge from DB33/T 1008-2014 equations that use wall height:")
                ReDim namings(2), subscripts(2), suscripts2(3), superscripts(2), powertypes(3), postfix(3), numPrefix(2), denPrefix(3)
                namings(0) = "4 P" : subscripts(0) = "z"
                namings(1) = "n"
                namings(2) = "m" : superscripts(2) = "2"
                postfix(0) = GREEK_PI + " H" : powertypes(0) = "wall"
                postfix(1) = "(m" : suscripts2(1) = "2"
                postfix(2) = "+ n" : suscripts2(2) = "2"
                postfix(3) = ")" : suscripts2(3) = "2"
                MyXML.Add_FractionGeneric("Produced surcharge q", "h", numPrefix, namings, subscripts, superscripts, denPrefix, postfix, powertypes, suscripts2, Math.Round(MyQ1, 3), MyI.UnitS)

            End If

        Else
            'Apply Melan problem I on a point in the soil mass
            ' Melan E (1932) Der Spannungszustand des durch eine Einz
            ' elkraft im Innern beanspruchten Halbraumes. Zeitschrift f
            ' r Angewandte Mathematik und Mechanics (ZAMM) 12(2):
            ' 102¨C108

            MyXML.Add_SimpleText("Line load is within soil mass, apply Melan problem I, eq. 2.10b:")
            ' v = 0 makes m Infinity. For v = 0.3, m = 2.333, so (m + 1) / (2m) = 0.714 and (m -
            ' 1) / (4m) = 0.143.
            m = (1 - v) / v
            MyXML.Add_TwoParameterFractionExtended("Factor m", "", "1 - v", "", "", "v", "", "", CStr(Math.Round(m, 4)), "", (1 - v), 1, 1, v)

            R2 = Math.Sqrt(DX ^ 2 + DZ ^ 2)
            MyXML.Add_ThreeParameterMerge("r", "1", "(" + GREEK_DELTA_CAP, "x", "2", "+", "", GREEK_DELTA_CAP, "z", "2", "", ")", "", "0.5", "", CStr(Math.Round(R2, 3)), " ")
            MyXML.Add_SimpleEqual("d", "", CStr(Math.Round(d, 3)), MyI.UnitL)
            ' delta_Terminal is the depth of the point below the surface. RI is the distance to
            ' the image of the load at height d above the surface.
            delta_Terminal = (DZ + d)
            MyXML.Add_TwoParameterAdd("z", "", GREEK_DELTA_CAP, "z", "d", "", CStr(Math.Round(delta_Terminal, 3)), MyI.UnitL)
            RI = Math.Sqrt(DX ^ 2 + (d + delta_Terminal) ^ 2)
            MyXML.Add_ThreeParameterMerge("r", "2", "(" + GREEK_DELTA_CAP, "x", "2", "+", "", "(d + z)", "", "2", "", ")", "", "0.5", "", CStr(Math.Round(RI, 3)), " ")
            'term 1
            th_s_X = (delta_Terminal - d) * DX ^ 2 / R2 ^ 4 + ((delta_Terminal + d) * (DX ^ 2 + 2 * d ^ 2) - 2 * d * DX ^ 2) / RI ^ 4 + 8 * d * delta_Terminal * (d + delta_Terminal) * DX ^ 2 / RI ^ 6
            MyXML.Add_FractionTwoByOne("t", "1a", "(z - d)", "", "", GREEK_DELTA_CAP, "x", "2", "r", "1", "4", CStr(Math.Round((delta_Terminal - d) * DX ^ 2 / R2 ^ 4, 4)), " ")


            ReDim namings(4), subscripts(4), suscripts2(0), superscripts(4), powertypes(0), postfix(0), numPrefix(4), denPrefix(0)
            namings(0) = "(z + d)" : namings(1) = "(" + GREEK_DELTA_CAP : subscripts(1) = "x" : superscripts(1) = "2" : namings(2) = "+ 2 d" : superscripts(2) = "2"
            namings(3) = ") - 2 d " + GREEK_DELTA_CAP : subscripts(3) = "x" : superscripts(3) = "2"
            namings(4) = ")" : postfix(0) = "r" : powertypes(0) = "2" : suscripts2(0) = "4"
            th_m_X = ((delta_Terminal + d) * (DX ^ 2 + 2 * d ^ 2) - 2 * d * DX ^ 2) / RI ^ 4
            MyXML.Add_FractionGeneric("t", "1b", numPrefix, namings, subscripts, superscripts, denPrefix, postfix, powertypes, suscripts2, Math.Round(th_m_X, 4), " ")

            'term 3
            t1C = 8 * d * delta_Terminal * (d + delta_Terminal) * DX ^ 2 / RI ^ 6
            MyXML.Add_TwoParameterFractionExtended("t", "1c", "8 d z (d+z) " + GREEK_DELTA_CAP, "x", "2", "r", "2", "4", CStr(Math.Round(t1C, 4)), " ")

            'term 4
            th_s_X = th_s_X * (m + 1) / (2 * m)
            ReDim namings(4), subscripts(4), suscripts2(0), superscripts(4), powertypes(0), postfix(0), numPrefix(4), denPrefix(0)
            namings(0) = "(t" : subscripts(0) = "1a"
            namings(1) = "+ t" : subscripts(1) = "1b"
            namings(2) = "+ t" : subscripts(2) = "1c"
            namings(3) = ")"
            namings(4) = "(m + 1)"
            postfix(0) = "2 m"
            MyXML.Add_FractionGeneric("t", "1", numPrefix, namings, subscripts, superscripts, denPrefix, postfix, powertypes, suscripts2, CStr(Math.Round(th_s_X, 4)), " ")

            ' th_p_X is complete on this line. t2A, t2B and t2C repeat its parts only for the
            ' report.
            th_p_X = (-(delta_Terminal - d) / R2 ^ 2 + (delta_Terminal + 3 * d) / RI ^ 2 + 4 * delta_Terminal * DX ^ 2 / RI ^ 4) * (m - 1) / (4 * m)

            t2A = -(delta_Terminal - d) / R2 ^ 2
            MyXML.Add_TwoParameterFractionExtended("t", "2a", "-(z-d)", "r", "", "r", "1", "2", CStr(Math.Round(t2A, 4)), " ")

            t2B = (delta_Terminal + 3 * d) / RI ^ 2
            MyXML.Add_TwoParameterFractionExtended("t", "2b", "(z + 3 d)", "r", "", "r", "2", "2", CStr(Math.Round(t2B, 4)), " ")

            t2C = 4 * delta_Terminal * DX ^ 2 / RI ^ 4
            MyXML.Add_TwoParameterFractionExtended("t", "2c", "4 z " + GREEK_DELTA_CAP, "x", "2", "r", "2", "4", CStr(Math.Round(t2C, 4)), " ")

            ReDim namings(4), subscripts(4), suscripts2(0), superscripts(4), powertypes(0), postfix(0), numPrefix(4), denPrefix(0)
            namings(0) = "(t" : subscripts(0) = "2a"
            namings(1) = "+ t" : subscripts(1) = "2b"
            namings(2) = "+ t" : subscripts(2) = "2c"
            namings(3) = ")(m-1)"
            postfix(0) = "4 m"
            MyXML.Add_FractionGeneric("t", "2", numPrefix, namings, subscripts, superscripts, denPrefix, postfix, powertypes, suscripts2, Math.Round(th_p_X, 4), " ")

            MyQ1 = MyPZ / Math.PI * (th_s_X + th_p_X)
            ReDim namings(0), subscripts(0), suscripts2(3), superscripts(0), powertypes(3), postfix(3), numPrefix(0), denPrefix(3)

            ReDim namings(3), subscripts(3), suscripts2(0), superscripts(3), powertypes(0), postfix(0), numPrefix(3), denPrefix(0)
            namings(0) = "P" : subscripts(0) = "z"
            postfix(0) = GREEK_PI
            namings(1) = "(t" : subscripts(1) = "1"
            namings(2) = "+ t" : subscripts(2) = "2"
            namings(3) = ")"


            MyXML.Add_FractionGeneric("Produced surcharge " + GREEK_Sigma, "h", numPrefix, namings, subscripts, superscripts, denPrefix, postfix, powertypes, suscripts2, Math.Round(MyQ1, 3), MyI.UnitS)

        End If


BoussinesqSubTerm:

        If IsSurface Then
            r = (DX ^ 2 + DZ ^ 2) ^ 2
            ' For DX = 3 and DZ = 4, this adds 2 * 27 / (pi * 625) = 0.0275 MyPX.
            MyQ1 = MyQ1 + 2 * MyPX * DX ^ 3 / (Math.PI * r)
        Else
            ' RI is 0 here only if the Melan block was skipped by a jump from the approach switch.
            ' In that case m, R2, delta_Terminal and RI are rebuilt here so the buried horizontal
            ' term still has its geometry.
            If RI = 0 Then
                'constrain parameters
                m = (1 - v) / v
                R2 = Math.Sqrt(DX ^ 2 + DZ ^ 2)
                delta_Terminal = (DZ + d)
                RI = Math.Sqrt(DX ^ 2 + (d + delta_Terminal) ^ 2)
            End If
            ' If DX is 0 and d + delta_Terminal is 0, RI stays 0 and no horizontal-load term is
            ' added.
            If RI > 0 Then
                'eq. 2.10b
                th_s_X = DX ^ 2 / R2 ^ 4 + (DX ^ 2 + 8 * d * (delta_Terminal) + 6 * d ^ 2) / RI ^ 4 + 8 * d * delta_Terminal * (d + delta_Terminal) ^ 2 / RI ^ 6
                th_s_X = th_s_X * (m + 1) / (2 * m)

                th_p_X = (1 / R2 ^ 2 + 3 / RI ^ 2 - 4 * delta_Terminal * (d + delta_Terminal) / RI ^ 4) * (m - 1) / (4 * m)

                MyQ1 = MyQ1 + MyPX * DX / Math.PI * (th_s_X + th_p_X)
            End If

        End If


        'stress due to surface load
        SH_LineLoad = MyQ1

    End Function
    ''' <summary>
    ''' With mLoad = 2 the numerator becomes 4 P, which matches the report label. For Hwall = 10 and
    ''' DX = DZ = 5, m = n = 0.5, so the result is 0.5 MyPZ / (pi * 10 * 0.25) = 0.0637 MyPZ.
    ''' </summary>
    Public Function SH_LineLoad_ChinaDB33_T1008_2014(ByVal MyPZ As Double, ByVal v As Double, ByVal DZ As Double, ByVal DX As Double, ByVal IsSurface As Boolean, ByRef d As Double, ByVal Hwall As Double, ByRef mLoad As Double) As Double
        Dim m As Double, n As Double, Pfunc As Double

        ' When Hwall is 0 the function returns its default of 0.
        If Hwall = 0 Then
            'do nothing
            Exit Function
        End If

        m = Math.Abs(DX / Hwall)
        n = Math.Abs(DZ / Hwall)
        Pfunc = 2 * mLoad * MyPZ * m ^ 2 * n / (Math.PI * Hwall * (m ^ 2 + n ^ 2) ^ 2)
        SH_LineLoad_ChinaDB33_T1008_2014 = Pfunc

    End Function

    Function SZ_LineLoad(ByVal MyPX As Double, ByVal MyPZ As Double, ByVal v As Double, ByVal DZ As Double, ByVal DX As Double, ByVal IsSurface As Boolean) As Double
        Dim MyQZ As Double
        Dim m As Double, d As Double
        ' d is reused here to hold the fourth power of the distance.
        If IsSurface Then 'XXX ACHTUNG VALIDATED ONLY TO BLUMS EXAMPLE
            d = (DX ^ 2 + DZ ^ 2) ^ 2
            MyQZ = 2 * MyPZ * DZ ^ 3 / ((Math.PI) * d)
        Else
            'based on : pg. 59
            'CO, Kuan foong. Soil-structure interaction and construction
            'Melan formula for embedded horizontal line load in elastic mass
            'Q_Yield program

            m = DX ^ 2 + DZ ^ 2

            ' Math.Max clips a negative stress to zero, so the buried vertical term never reduces
            ' MyQZ. With v = 0.5 the first bracket term vanishes and only DX ^ 2 / m remains.
            MyQZ = MyPZ * Math.Max((DZ / (2 * Math.PI * (1 - v) * m)) * (-(1 - 2 * v) / 2 + (DX ^ 2 / m)), 0)
        End If


        If IsSurface Then 'XXX ACHTUNG VALIDATED ONLY TO BLUMS EXAMPLE
            d = (DX ^ 2 + DZ ^ 2) ^ 2
            MyQZ = MyQZ + 2 * MyPX * DX * DZ ^ 2 / ((Math.PI) * d)
        Else
            'continue from before
            m = DX ^ 2 + DZ ^ 2
            ' Clipping here also keeps the horizontal-load contribution at zero or above.
            MyQZ = MyQZ + (MyPX * Math.Max((DZ / (2 * Math.PI * (1 - v) * m)) * ((3 - 2 * v) / 2 - (DX ^ 2 / m)), 0))
        End If

        'stress due to surface load
        SZ_LineLoad = MyQZ

    End Function
    Public Function Melan_LineLoadS(ByRef x As Double, ByRef Pz As Double, ByRef z As Double, ByRef d As Double, ByRef v As Double, ByVal Type As Integer) As Double
        'Melan Barrett equation
        'this is the first part only so that the system will allow
        'Melan Barrett with z = 0 (Muir Wood p 54 or p 59 of soil structure interaction
        'Another format of the equation is on Page 565
        'P. Wang Chapter 11. Stress Distribution in the Soil
        'd is the approximate depth
        Dim m As Double
        Dim r As Double
        Dim rl As Double
        Dim thZX1 As Double
        Dim Press As Double
        Try
            'not sure about the d
            m = (1 - v) / v
            r = Math.Sqrt((z - d) ^ 2 + x ^ 2)
            rl = Math.Sqrt((z + d) ^ 2 + x ^ 2)
            ' rl is scaled by 2d / (d + z) before it is used below. When z = -d this divides by
            ' zero and gives Infinity rather than raising an error.
            rl = 2 * d / (d + z) * rl

            Select Case Type
                Case 0
                    ' The factor is (m + 1) / (2 * m). With v = 0.3, m = 2.333, so the factor is
                    ' 3.333 / 4.667 = 0.714.
                    thZX1 = Pz / Math.PI * ((m + 1) / (2 * m) * ((z - d) ^ 3 / r ^ 4 + _
                                                               (z + d) * ((z + d) ^ 2 + 2 * d * z) / rl ^ 4 - _
                                                               8 * d * z * (d + z) * x ^ 2 / rl ^ 6) + (m - 1) / (4 * m) * _
                                    ((z - d) / r ^ 2 + (3 * z + d) / rl ^ 2 - 4 * z * x ^ 2 / rl ^ 4))
                    Press = thZX1
                Case 1
                    'not sure yet
            End Select
        Catch ex As Exception
            'do nothing

        End Try

        ' Press stays 0 when Type is not 0 or when the Try block fails.
        Melan_LineLoadS = Press

    End Function

    Public Sub Calculate_StripSurcharges(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As MOD_StageClass.Stage, ByVal Windex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef TempUserCode As MOD_SoilCodes.General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByVal AddFieldSurchargesAsVerticalToWallB As Boolean, ByVal IgnoreFieldSurcargesB As Boolean, ByRef UseRigidityEquationsB As Boolean, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef OptUseDistributionApproach As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyWinst As MOD_WallTemplate.WallInstance, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        ' An empty surcharge list returns at once and leaves MyW untouched.
        If (DS.Surcharges.Count = 0) Then Exit Sub
        Dim SN, Index As Integer
        Dim MyLastLayer As Integer = -1
        Dim GammaLNF As Double = 0.35
        Dim GammaL As Double = 1
        Dim SurchargeFactor As Double = (Math.Max(MyST.mElasticLoads, 0))
        Dim ColMeth As Double = 0
        Dim IsRigidWall_CONSTRAINED As Boolean = UseRigidityEquationsB
        Dim CustomFactor As Double = 1
        Index = DS.Surcharges.Count - 1
        ' here we may have a factor on the surcharge
        Dim MyMessage As String = vbTab + vbTab
        ' Surcharges are applied in list order, and each one receives its index SN and the
        ' unclamped MyST.mElasticLoads.
        For SN = 0 To Index

            Calculate_StripSurcharge(MyN, MyW, MyST, Windex, DS, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, AddFieldSurchargesAsVerticalToWallB, IgnoreFieldSurcargesB, IsRigidWall_CONSTRAINED, OptRecordXML, MyXML, OptUseDistributionApproach, MyB, MySoils, MyWinst, DS.Surcharges(SN), SN, MyST.mElasticLoads, MyScratch, P3)

        Next

    End Sub
    Public Sub Calculate_StripSurchargesOnlyHorizontal(MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As MOD_StageClass.Stage, Windex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef TempUserCode As MOD_SoilCodes.General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, AddFieldSurchargesAsVerticalToWallB As Boolean, IgnoreFieldSurcargesB As Boolean, ByRef UseRigidityEquationsB As Boolean, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef OptUseDistributionApproach As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyWinst As MOD_WallTemplate.WallInstance, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        ' An empty surcharge list returns at once.
        If (DS.Surcharges.Count = 0) Then Exit Sub
        Dim SN, Index As Integer
        Dim MyLastLayer As Integer = -1
        Dim GammaLNF As Double = 0.35
        Dim GammaL As Double = 1
        Dim SurchargeFactor As Double = (Math.Max(MyST.mElasticLoads, 0))
        Dim ColMeth As Double = 0
        Dim IsRigidWall_CONSTRAINED As Boolean = UseRigidityEquationsB
        Dim CustomFactor As Double = 1 '<- surcharge factor
        Index = DS.Surcharges.Count - 1


        For SN = 0 To Index
            ' The copy is used for the test below and is the surcharge passed to the call. Only
            ' surcharges with a nonzero horizontal value at either end in
            ' stage MyN are processed.
            Dim MyLocalSurcharge As New MOD_StripSurcharges.Surcharge
            DS.Surcharges(SN).Copy(MyLocalSurcharge)
            ' The test at 358 reads only Qx, so clearing the vertical values here does not change
            ' which surcharges pass.
            MyLocalSurcharge.Q(MyN).qZ1 = 0
            MyLocalSurcharge.Q(MyN).qZ2 = 0

            ' Or evaluates both sides, unlike OrElse, and that is harmless because both are plain
            ' reads.
            If (MyLocalSurcharge.Qx(0, MyN) <> 0 Or MyLocalSurcharge.Qx(1, MyN) <> 0) Then
                Calculate_StripSurcharge(MyN, MyW, MyST, Windex, DS, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, AddFieldSurchargesAsVerticalToWallB, IgnoreFieldSurcargesB, IsRigidWall_CONSTRAINED, OptRecordXML, MyXML, OptUseDistributionApproach, MyB, MySoils, MyWinst, MyLocalSurcharge, SN, MyST.mElasticLoads, MyScratch, P3)

            End If

        Next


    End Sub

End Module
End Namespace
