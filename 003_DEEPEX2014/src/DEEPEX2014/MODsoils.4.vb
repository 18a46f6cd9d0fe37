Namespace DEEPEX2014
Partial Module MODsoils
    
#Region "Standard soil parameters"
    ''' <summary>
    ''' The defaults are percentages because Use_Percentages is set. The standard deviation is 5%
    ''' for most parameters and 10% for E and K, every lower limit is -5, and variation is switched
    ''' on for all parameters.
    ''' </summary>
    Sub Statistical_SetStandardSoilParam(ByRef S As Soil)
        S.Use_Percentages = True
        S.STD_Fr = 5
        S.STD_c = 5
        S.STD_Su = 5
        S.STD_E = 10
        S.STD_K = 10
        S.STD_Rur = 5
        S.STD_mE = 5
        S.LIMmD_c = -5
        S.LIMmD_E = -5
        S.LIMmD_Fr = -5
        S.LIMmD_K = -5
        S.LIMmD_mE = -5
        S.LIMmD_Rur = -5
        S.LIMmD_Su = -5
        S.LIMmU_c = 5
        S.LIMmU_E = 5
        S.LIMmU_Fr = 5
        S.LIMmU_K = 5
        S.LIMmU_mE = 5
        S.LIMmU_Rur = 5
        S.LIMmU_Su = 5
        S.VAR_C = True
        S.VAR_E = True
        S.VAR_FR = True
        S.VAR_K = True
        S.VAR_mE = True
        S.VAR_Rur = True
        S.VAR_Su = True
    End Sub
    Function SoilToDatabase(ByRef S As Soil, ByRef MyVER As Double, ByRef MyI As ProjectInformation, ByRef DIVS As String) As String
        ' The first line holds the version and the unit system, separated by DIVS and ended by a
        ' newline. SoilFromDatabase reads this header in the same order.
        Dim tmpStr As String = CStr(MyVER) & DIVS & CStr(MyI.UnitSystem) & vbNewLine
        SoilToString(tmpStr, S, DIVS, MyVER)
        Return tmpStr
    End Function
    Function SoilFromDatabase(ByRef e As String, ByRef S As Soil, ByRef MyI As ProjectInformation, ByRef DIVS As String) As Boolean
                        ' An error at any step returns False. S may then hold values that are only
                        ' partly read or not yet converted.
                        On Error GoTo ErrEXIT
                        Dim INDEX, StRT, [StOP] As Integer
                        ' Because S is ByRef, a Soil created here is handed back to the caller.
                        If S Is Nothing Then S = New Soil(False)

                        Dim vI, ToSistema As Integer
                        Dim CFT As UnitConversion
                        Dim VER As Double

                        '\\\1: VERSIONE
                        VER = GetTextToCharNew(e, INDEX, DIVS)

                        '\\\2: Unit System
                        ToSistema = GetTextToCharNew(e, INDEX, vbNewLine)

                        ' Both header fields must be read first, because INDEX advances past them
                        ' and StringToSoil continues from that position.
                        Call StringToSoil(e, INDEX, S, DIVS, VER)

                        'CONVERSIONE DELLE UNITA DI MISURA
                        'se è diversa,
                        If ToSistema <> MyI.UnitSystem Then
                            ' UnitConvert is indexed from zero, while unit system codes start at
                            ' 1.
                            CFT = DetermineUnitConvertor(UnitConvert(ToSistema - 1), UnitConvert(MyI.UnitSystem - 1))
                            Call ModifyUnits_Soil(S, CFT, False)
                        End If

                        SoilFromDatabase = True
                        Exit Function
ErrEXIT:
                        SoilFromDatabase = False
    End Function
#End Region

    Public Function Rankine_Ka(ByRef Fr As Double) As Double
        Dim tmpkah As Double = 0
        Dim FFR As Double = Fr * Math.PI / 180
        Try
            ' At Fr = 30°, sin = 0.5, so (1 - 0.5) / (1 + 0.5) = 0.333.
            tmpkah = (1 - Math.Sin(FFR)) / (1 + Math.Sin(FFR))
            Rankine_Ka = tmpkah
        Catch ex As Exception
            Rankine_Ka = 0
        End Try
    End Function
    Public Function Rankine_Ka(ByRef Fr As Double, ByRef IsRad As Boolean) As Double
        Dim tmpkah As Double = 0
        Dim FFR As Double = Fr
        ' IsRad False means Fr is given in degrees.
        If IsRad = False Then FFR = FFR * (Math.PI / 180)
        Try
            tmpkah = (1 - Math.Sin(FFR)) / (1 + Math.Sin(FFR))
            Rankine_Ka = tmpkah
        Catch ex As Exception
            Rankine_Ka = 0
        End Try
    End Function
    Public Function Rankine_Kp(ByRef Fr As Double) As Double
        Dim tmpkau As Double = 0
        Dim FFR As Double = Fr * Math.PI / 180
        Try
            ' At Fr = 30° this is 1.5 / 0.5 = 3.0. At Fr = 90° the denominator is zero.
            tmpkau = (1 + Math.Sin(FFR)) / (1 - Math.Sin(FFR))
            Rankine_Kp = tmpkau
        Catch ex As Exception
            Rankine_Kp = 0
        End Try
    End Function
    Public Function Rankine_Kp(ByRef Fr As Double, ByRef IsRad As Boolean) As Double
        Dim tmpkau As Double = 0
        Dim FFR As Double = Fr
        If IsRad = False Then FFR = FFR * (Math.PI / 180)
        Try
            tmpkau = (1 + Math.Sin(FFR)) / (1 - Math.Sin(FFR))
            Rankine_Kp = tmpkau
        Catch ex As Exception
            Rankine_Kp = 0
        End Try
    End Function
    '############## ANALISI SLOPE ############
    '# Secondo coulomb
    'se ESPRESSIONE IN RADIANTI > ISRAD = TRUE ALTRIMENTI FALSE
    'angolo inclinazione della parete rispetto all'orizzontale

    'alfa angolo dell'inclinazione topografica rispetto all'orizzontale
    'DRF interfaccia rispetto all'orizzontale
    Public Function Coulomb_Ka(ByVal FR As Double, ByVal Bwall As Double, ByVal aSUR As Double, ByVal DFR As Double, ByVal IsRad As Boolean, ByVal ToHorizontalB As Boolean) As Double
        '93-010521: attenzione le GRANDEZZE angolari positive sono CONTRO ORARIO
        '   quindi BETA è positivo in senso antiorario (nel primo quadrante)
        '   ALPHA è positivo verso l'alto
        '   DELTA è negativo verso il terreno!!!
        '120-210521: corregge la legge di Coulomb SECONDO METODO con SIGN!!!PER LE DRENANTI

        If IsRad = False Then
            FR = FR * (Math.PI / 180)
            DFR = DFR * (Math.PI / 180)
            Bwall = Bwall * (Math.PI / 180)
            aSUR = aSUR * (Math.PI / 180)
        End If

        'indichiamo la superficie che è sotto la retta, POSITIVA!


        If aSUR < 0 Then
            ' The upper clamp keeps FR - aSUR non-negative, so the square-root argument stays
            ' non-negative for angles within 0 to 90°. Slopes steeper than FR either way are
            ' computed as if they were exactly ±FR.
            aSUR = Math.Max(aSUR, -FR)
        Else
            aSUR = Math.Min(aSUR, FR)
        End If

        '126-280622: limito l'angolo DFR che esso non possa assumere un valore superiore a quello del terreno
        DFR = Math.Min(DFR, FR)

        ' Bwall is measured from horizontal. For a vertical wall, Bwall = 90°, FR = 30°, DFR = 0
        ' and aSUR = 0 give 0.75 / (1 × 1 × 1 × (1 + 0.5)^2) = 0.333, the Rankine value.
        Coulomb_Ka = (Math.Sin(Bwall + FR) * Math.Sin(Bwall + FR)) / (Math.Sin(Bwall) * Math.Sin(Bwall) * Math.Sin(Bwall - DFR) * (1 + Math.Sqrt((Math.Sin(FR + DFR) * Math.Sin(FR - aSUR)) / (Math.Sin(Bwall - DFR) * Math.Sin(Bwall + aSUR)))) ^ 2)

        ' Multiplying by sin(Bwall - DFR) gives the horizontal component. For a vertical wall this
        ' equals cos DFR.
        If ToHorizontalB = True Then Coulomb_Ka = Coulomb_Ka * Math.Sin(Bwall - DFR)

    End Function

    Public Function Coulomb_Ka(ByVal FR As Double, ByVal Bwall As Double, ByVal aSUR As Double, ByVal DFR As Double, ByVal IsRad As Boolean, ByVal ToHorizontalB As Boolean, ByRef MyXML As MyXML_Result) As Double
        '93-010521: attenzione le GRANDEZZE angolari positive sono CONTRO ORARIO
        '   quindi BETA è positivo in senso antiorario (nel primo quadrante)
        '   ALPHA è positivo verso l'alto
        '   DELTA è negativo verso il terreno!!!
        '120-210521: corregge la legge di Coulomb SECONDO METODO con SIGN!!!PER LE DRENANTI

        If IsRad = False Then
            FR = FR * (Math.PI / 180)
            DFR = DFR * (Math.PI / 180)
            Bwall = Bwall * (Math.PI / 180)
            aSUR = aSUR * (Math.PI / 180)
        End If

        ' The inputs are reported after the degree conversion, so they are printed in degrees
        ' whatever IsRad was. They are also printed before the clamps below.
        MyXML.Add_SimpleText("Calculate Ka according to Coulomb, with")
        MyXML.Add_SimpleEqual("Wall inclination " & GREEK_BETA, "", CStr(Math.Round(Bwall * 180 / Math.PI, 3)), "deg")
        MyXML.Add_SimpleEqual("Friction angle of soil " & GREEK_PHI, "", CStr(Math.Round(FR * 180 / Math.PI, 3)), "deg")
        MyXML.Add_SimpleEqual("Wall friction angle " & GREEK_DELTA, "", CStr(Math.Round(DFR * 180 / Math.PI, 3)), "deg")
        MyXML.Add_SimpleEqual("Surface angle " & GREEK_ALPHA, "", CStr(Math.Round(aSUR * 180 / Math.PI, 3)), "deg")

        'indichiamo la superficie che è sotto la retta, POSITIVA!
        If aSUR < 0 Then
            aSUR = Math.Max(aSUR, -FR)
            ' The surface angle is reported a second time after clamping, in both branches, even
            ' when the value did not change.
            MyXML.Add_SimpleEqual("Surface angle " & GREEK_ALPHA, "", CStr(Math.Round(aSUR * 180 / Math.PI, 3)), "deg, limited by - friction angle.")
        Else
            aSUR = Math.Min(aSUR, FR)
            MyXML.Add_SimpleEqual("Surface angle " & GREEK_ALPHA, "", CStr(Math.Round(aSUR * 180 / Math.PI, 3)), "deg, limited by + friction angle.")
        End If

        '126-280622: limito l'angolo DFR che esso non possa assumere un valore superiore a quello del terreno
        DFR = Math.Min(DFR, FR)

        Coulomb_Ka = (Math.Sin(Bwall + FR) * Math.Sin(Bwall + FR)) / (Math.Sin(Bwall) * Math.Sin(Bwall) * Math.Sin(Bwall - DFR) * (1 + Math.Sqrt((Math.Sin(FR + DFR) * Math.Sin(FR - aSUR)) / (Math.Sin(Bwall - DFR) * Math.Sin(Bwall + aSUR)))) ^ 2)

        'ordine delle frazioni e dei termini :
        'numeratori    da sx a dx
        'denominatori  da dx a sx

        'crea il testo esplicativo
        Dim NumeratorA(1), NumeratorB(1), DenominatorA(1), DenominatorB(1) As String
        Dim Numerator(3), Denominator(3), numeratorP(3), denominatorP(3) As String

        NumeratorB(0) = "sin(" & GREEK_BETA & " + " & GREEK_PHI & ")"
        NumeratorB(1) = NumeratorB(0)
        Denominator(0) = "[Sin(" & GREEK_BETA & ")]"
        ' "2" and "0.5" are exponents on the matching term, meaning a square and a square root.
        denominatorP(0) = "2"

        Denominator(1) = "sin(" & GREEK_BETA & " - " & GREEK_DELTA & ") [1 + "
        Denominator(2) = "[sin(" & GREEK_PHI & " + " & GREEK_DELTA & ") " & "sin(" & GREEK_PHI & " - " & GREEK_ALPHA & ")/sin(" & GREEK_BETA & " - " & GREEK_DELTA & ") sin(" & GREEK_BETA & "+" & GREEK_ALPHA & ")]"
        denominatorP(2) = "0.5"
        Denominator(3) = "]"
        denominatorP(3) = "2"

        ' The value shown here is the one before any horizontal projection. The projected value
        ' gets its own report line below.
        MyXML.Add_FractionGeneric("Coulomb K", "a", NumeratorA, NumeratorB, DenominatorA, DenominatorB, Numerator, Denominator, numeratorP, denominatorP, CStr(Math.Round(Coulomb_Ka, 3)), " Ref. DAS pg. 288")

        If ToHorizontalB = True Then
            Coulomb_Ka = Coulomb_Ka * Math.Sin(Bwall - DFR)
            MyXML.Add_TwoParameterMultiply("K", "a.h", "K", "a.coulomb", "sin(" & GREEK_BETA & " - " & GREEK_DELTA & ")", "", CStr(Math.Round(Coulomb_Ka, 3)), " in horizontal direction.")
        End If

    End Function

    Public Function Coulomb_Ka_GetFrictionComponentVertical(ByVal Bwall As Double, ByRef DFR As Double, ByVal IsRad As Boolean, ByRef Kah As Double)
        'cerca la componente attrito KaV prendendo Kah da sopra; scrive KaV nel testo esplicativo e trasforma eventualmente

        If IsRad = False Then
            ' DFR is ByRef, so in degree mode the caller's variable holds radians after the call.
            Bwall = RAD(Bwall)
            DFR = RAD(DFR)
        End If
        ' Kah is taken to be Ka times sin(Bwall - DFR), which is what Coulomb_Ka returns with
        ' ToHorizontalB. Dividing restores Ka, and the cosine then gives the other component. For
        ' Bwall = 90, DFR = 20 and Kah = 0.282: Ka = 0.282 / 0.940 = 0.300, and the result is
        ' 0.300 × 0.342 = 0.103. Bwall equal to DFR makes the divisor zero.
        Dim H1 As Double = Kah / Math.Sin(Bwall - DFR)

        Return H1 * Math.Cos(Bwall - DFR)

    End Function

    '############## ANALISI SLOPE ############
    '# Secondo coulomb


    'a) Theta = calcolato come angolo
    'b) beta_eq = lo CONSIDERO POSITIVO in senso antiorario
    '   ritengo perciò che Kp sia sopra l'orizzontale e che Ka sia sotto e quindi lo scrivo negativo!!! (PROBLEMATICA!)
    'C) Se la parete è spostata verso destra o verso sinistra, il programma, prende perciò beta_eq come beta_eq(negativo) di volta
    'in volta e ne stampa il valore assoluto

    Public Function Coulomb_Kp(ByRef MyFR As Double, ByRef MyAsur As Double, ByRef Awall As Double, ByRef DFR As Double, ByRef IsRad As Boolean, ByRef GetToHorizontal As Boolean, ByRef Ax As Double, ByRef Ay As Double) As Double

        Dim ttRAD As Double       'angolo diedro a variabile
        Dim B_eq As Double     'angolo nella direzione del PRIMO SEMINO PIANO TIRANTE, a variabile

        Dim FR As Double = MyFR
        Dim aSUR As Double = MyAsur
        Dim DFR_wall As Double = DFR

        'calcola beta_eq che indica l'EVENTUALE INCLINAZIONE DEL PIANO TIRANTE 
        'è una inclinazione che può essre calcolata a monte derivandola da sisma o meno E CHIAMATA BETA_EQ

        Dim Vtheta As Double
        Try
            ' Vtheta depends only on the ratio of Ax to 1 - Ay, so it is in radians whatever IsRad
            ' says. That is why it can be computed before the degree conversion. Abs makes the
            ' sign of Ax irrelevant. Example: Ax = 0.1, Ay = 0 gives atan(0.1) = 5.71°.
            Vtheta = Math.Atan(Math.Abs(Ax / (1 - Ay)))
        Catch ex As Exception
            Vtheta = 0
        End Try

        ' This line reads Awall as radians, and the degree branch below overwrites it. Awall is
        ' measured from horizontal, so 90 gives a vertical wall and Wall_Angle 0.
        Dim Wall_Angle As Double = Math.PI / 2 - Awall

        'Vale il ragionamento che far diminuire kp quando la superficie è positiva

        If IsRad = False Then
            Wall_Angle = Math.PI / 2 - Awall * Math.PI / 180
            FR = FR * (Math.PI / 180)
            aSUR = aSUR * (Math.PI / 180)
            DFR_wall = DFR_wall * (Math.PI / 180)
        End If

        'indichiamo la superficie che è sotto la tangente, POSITIVA!

        If aSUR < 0 Then
            aSUR = Math.Max(aSUR, -FR)
        Else
            aSUR = Math.Min(aSUR, FR)
        End If

        DFR_wall = Math.Min(DFR_wall, FR)

        ' For Wall_Angle = 0, FR = 30°, DFR_wall = 0, aSUR = 0 and Vtheta = 0: 0.75 / (1 × 1 × 1 ×
        ' (1 - 0.5)^2) = 3.0, the Rankine Kp. When the square-root term equals 1 the bracket is
        ' zero and kp is infinite. Only NaN is replaced below.
        Dim kp As Double = ((Math.Cos(Wall_Angle + FR - Vtheta)) ^ 2) / ((Math.Cos(Wall_Angle)) ^ 2 * Math.Cos(Vtheta) * (Math.Cos(DFR_wall - Wall_Angle + Vtheta)) * ((1 - Math.Sqrt((Math.Sin(FR + DFR_wall) * Math.Sin(FR + aSUR - Vtheta)) / ((Math.Cos(DFR_wall - Wall_Angle + Vtheta)) * (Math.Cos(aSUR - Wall_Angle))))) ^ 2))

        ' A NaN, for example from a negative square-root argument, becomes 1 instead of passing
        ' on.
        If Double.IsNaN(kp) = True Then kp = 1

        'se ho inserito un coefficiente di zona DIFFERENTE da 0, allora modifica il kp

        If Ay <> 0 Then kp = kp * (1 - Ay)

        ' cos(DFR_wall - Wall_Angle) projects the thrust, which acts along the wall friction
        ' direction, onto the horizontal. For a vertical wall this is cos DFR_wall.
        If GetToHorizontal = True Then kp = kp * Math.Cos(-Wall_Angle + DFR_wall)

        Return kp

    End Function

    Public Function Coulomb_Kp(ByRef MyFR As Double, ByRef MyAsur As Double, ByRef Awall As Double, ByRef DFR As Double, ByRef IsRad As Boolean, ByRef GetToHorizontal As Boolean, ByRef Ax As Double, ByRef Ay As Double, ByRef MyXML As MyXML_Result) As Double

        Dim ttRAD As Double       'angolo diedro a variabile
        Dim B_eq As Double     'angolo nella direzione del PRIMO SEMINO PIANO TIRANTE, a variabile

        Dim FR As Double = MyFR
        Dim aSUR As Double = MyAsur
        Dim DFR_wall As Double = DFR

        'calcola beta_eq che indica l'EVENTUALE INCLINAZIONE DEL PIANO TIRANTE 
        'è una inclinazione che può essre calcolata a monte derivandola da sisma o meno E CHIAMATA BETA_EQ

        Dim Vtheta As Double
        Try
            Vtheta = Math.Atan(Math.Abs(Ax / (1 - Ay)))
            MyXML.Add_OneParameterMergeTwoParameterFraction(GREEK_BETA, "eq", "atan ", "", "", GREEK_ALPHA, "x", "1 - " & GREEK_ALPHA, "y", CStr(Math.Round(Vtheta * 180 / Math.PI, 2)), " deg.")
        Catch ex As Exception
            Vtheta = 0
        End Try

        Dim Wall_Angle As Double = Math.PI / 2 - Awall

        'Vale il ragionamento che far diminuire kp quando la superficie è positiva

        If IsRad = False Then
            Wall_Angle = Math.PI / 2 - Awall * Math.PI / 180
            FR = FR * (Math.PI / 180)
            aSUR = aSUR * (Math.PI / 180)
            DFR_wall = DFR_wall * (Math.PI / 180)
        End If

        'indichiamo la superficie che è sotto la tangente, POSITIVA!

        MyXML.Add_SimpleEqual("Wall angle " & GREEK_THETA, "", CStr(Math.Round(Wall_Angle * 180 / Math.PI, 3)), " deg.")

        If aSUR < 0 Then
            aSUR = Math.Max(aSUR, -FR)
        Else
            aSUR = Math.Min(aSUR, FR)
        End If

        DFR_wall = Math.Min(DFR_wall, FR)

        Dim kp As Double = ((Math.Cos(Wall_Angle + FR - Vtheta)) ^ 2) / ((Math.Cos(Wall_Angle)) ^ 2 * Math.Cos(Vtheta) * (Math.Cos(DFR_wall - Wall_Angle + Vtheta)) * ((1 - Math.Sqrt((Math.Sin(FR + DFR_wall) * Math.Sin(FR + aSUR - Vtheta)) / ((Math.Cos(DFR_wall - Wall_Angle + Vtheta)) * (Math.Cos(aSUR - Wall_Angle))))) ^ 2))

        If Double.IsNaN(kp) = True Then kp = 1

        'se ho inserito un coefficiente di zona DIFFERENTE da 0, allora modifica il kp

        If Ay <> 0 Then kp = kp * (1 - Ay)

        Dim Numerator(3), Denominator(3) As String
        Dim Nump(3), DenomP(3) As String
        Dim MM(5), numeratorMM(5), denominatorMM(5), NumPMM(5), DenomPMM(5) As String
        Dim mval As Double

        'scrive la formula per l'obliquità (componente VERTICALE)

        Numerator(0) = "cos"
        Nump(0) = "2"
        Numerator(1) = "(" & GREEK_PHI & " + " & GREEK_THETA & " - " & GREEK_BETA & "eq) (1 - "
        Numerator(2) = GREEK_ALPHA
        DenomP(2) = "y"
        Numerator(3) = ")"

        'scrive la formula del coeff. spinta passiva Kp

        'arriva beta_eq e theta come variabili al problema!

        mval = (Math.Sin(FR + DFR_wall) * Math.Sin(FR + aSUR - Vtheta)) / ((Math.Cos(DFR_wall - Wall_Angle + Vtheta)) * (Math.Cos(aSUR - Wall_Angle)))

        MM(0) = "cos"
        NumPMM(0) = "2"
        MM(1) = "(" & GREEK_THETA & ")"
        MM(2) = "cos"
        ' The empty exponent leaves cos βeq unsquared in the report, matching the single
        ' cos(Vtheta) in kp above.
        NumPMM(2) = ""

        MM(3) = "(" & GREEK_BETA
        denominatorMM(3) = "eq"

        MM(4) = ") cos(" & GREEK_DELTA & " - " & GREEK_THETA & " + " & GREEK_BETA & "eq) [1 - m"
        NumPMM(4) = "0.5"
        MM(5) = "]"
        NumPMM(5) = "2"

        MyXML.Add_FractionGeneric("Coulomb K", "p", Denominator, Numerator, DenomP, Nump, numeratorMM, MM, denominatorMM, NumPMM, CStr(Math.Round(kp, 3)), " in wall friction direction")

        MyXML.Add_TwoParameterFraction("where m", "", "sin(" & GREEK_DELTA & " + " & GREEK_PHI & ") sin(" & GREEK_PHI & " + " & GREEK_ALPHA & " - " & GREEK_BETA & "eq)", "", "cos(" & GREEK_ALPHA & " - " & GREEK_BETA & "eq) cos(" & GREEK_ALPHA & " - " & GREEK_THETA & ")", "", CStr(Math.Round(mval, 4)), " ")

        'aggiunge cos theta
        If GetToHorizontal = True Then
            kp = kp * Math.Cos(-Wall_Angle + DFR_wall)
            MyXML.Add_TwoParameterMultiply("Coulomb horizontal K", "p.h", "cos(" & GREEK_DELTA & " - " & GREEK_THETA & ")", "", "K", "p.Coulomb", CStr(Math.Round(kp, 3)), " ")
        End If

        Return kp

    End Function


    Public Function Coulomb_Kp_DAS(ByRef MyFR As Double, ByRef MyAsur As Double, ByRef Awall As Double, ByRef DFR As Double, ByRef IsRad As Boolean, ByRef GetToHorizontal As Boolean, ByRef Ax As Double, ByRef Ay As Double) As Double
        'Vale il ragionamento che far diminuire kp quando la superficie è positiva

        Dim ttRAD As Double       'angolo diedro a variabile
        Dim B_eq As Double     'angolo nella direzione del PRIMO SEMINO PIANO TIRANTE, a variabile

        Dim FR As Double = MyFR
        Dim aSUR As Double = MyAsur
        Dim DFR_wall As Double = DFR

        'calcola beta_eq che indica l'EVENTUALE INCLINAZIONE DEL PIANO TIRANTE 
        'è una inclinazione che può essre calcolata a monte derivandola da sisma o meno E CHIAMATA BETA_EQ

        Dim Vtheta As Double
        Try
            Vtheta = Math.Atan(Math.Abs(Ax / (1 - Ay)))
        Catch ex As Exception
            Vtheta = 0
        End Try

        Dim Wall_Angle As Double = Math.PI / 2 - Awall

        If IsRad = False Then
            Wall_Angle = Math.PI / 2 - Awall * Math.PI / 180
            FR = FR * (Math.PI / 180)
            aSUR = aSUR * (Math.PI / 180)
            DFR_wall = DFR_wall * (Math.PI / 180)
        End If

        'indichiamo la superficie che è sotto la tangente, POSITIVA!
        If aSUR < 0 Then
            aSUR = Math.Max(aSUR, -FR)
        Else
            aSUR = Math.Min(aSUR, FR)
        End If

        DFR_wall = Math.Min(DFR_wall, FR)

        ' This is the same as Coulomb_Kp except that cos(Vtheta) is squared here. The two results
        ' agree only when Vtheta is 0, that is when Ax = 0.
        Dim kp As Double = ((Math.Cos(Wall_Angle + FR - Vtheta)) ^ 2 / ((Math.Cos(Wall_Angle)) ^ 2 * (Math.Cos(Vtheta)) ^ 2 * Math.Cos(DFR_wall - Wall_Angle + Vtheta) * ((1 - Math.Sqrt(Math.Sin(FR + DFR_wall) * Math.Sin(FR + aSUR - Vtheta) / (Math.Cos(DFR_wall - Wall_Angle + Vtheta) * Math.Cos(aSUR - Wall_Angle)))) ^ 2)))

        If Double.IsNaN(kp) = True Then kp = 1
        'se ho inserito un coefficiente di zona DIFFERENTE da 0, allora modifica il kp
        If Ay <> 0 Then kp = kp * (1 - Ay)

        If GetToHorizontal = True Then kp = kp * Math.Cos(-Wall_Angle + DFR_wall)

        Return kp

    End Function
    Public Function Coulomb_Kp_DAS3(ByRef MyFR As Double, ByRef MyAsur As Double, ByRef Awall As Double, ByRef DFR As Double, ByRef IsRad As Boolean, ByRef GetToHorizontal As Boolean, ByRef Ax As Double, ByRef Ay As Double, ByRef MyXML As MyXML_Result) As Double
        'Vale il ragionamento che far diminuire kp quando la superficie è positiva

        Dim ttRAD As Double       'angolo diedro a variabile
        Dim B_eq As Double     'angolo nella direzione del PRIMO SEMINO PIANO TIRANTE, a variabile

        Dim FR As Double = MyFR
        Dim aSUR As Double = MyAsur
        Dim DFR_wall As Double = DFR

        'calcola beta_eq che indica l'EVENTUALE INCLINAZIONE DEL PIANO TIRANTE 
        'è una inclinazione che può essre calcolata a monte derivandola da sisma o meno E CHIAMATA BETA_EQ

        Dim Vtheta As Double
        Try
            Vtheta = Math.Atan(Math.Abs(Ax / (1 - Ay)))
            MyXML.Add_OneParameterMergeTwoParameterFraction(GREEK_BETA, "eq", "atan ", "", "", GREEK_ALPHA, "x", "1 - " & GREEK_ALPHA, "y", CStr(Math.Round(Vtheta * 180 / Math.PI, 2)), " deg.")
        Catch ex As Exception
            Vtheta = 0
        End Try

        Dim Wall_Angle As Double = Math.PI / 2 - Awall

        If IsRad = False Then
            Wall_Angle = Math.PI / 2 - Awall * Math.PI / 180
            FR = FR * (Math.PI / 180)
            aSUR = aSUR * (Math.PI / 180)
            DFR_wall = DFR_wall * (Math.PI / 180)
        End If

        'indichiamo la superficie che è sotto la tangente, POSITIVA!
        If aSUR < 0 Then
            aSUR = Math.Max(aSUR, -FR)
        Else
            aSUR = Math.Min(aSUR, FR)
        End If

        DFR_wall = Math.Min(DFR_wall, FR)

        MyXML.Add_SimpleEqual("Wall angle " & GREEK_THETA, "", CStr(Math.Round(Wall_Angle * 180 / Math.PI, 3)), " deg.")

        Dim kp As Double = ((Math.Cos(Wall_Angle + FR - Vtheta)) ^ 2 / ((Math.Cos(Wall_Angle)) ^ 2 * (Math.Cos(Vtheta)) ^ 2 * Math.Cos(DFR_wall - Wall_Angle + Vtheta) * ((1 - Math.Sqrt(Math.Sin(FR + DFR_wall) * Math.Sin(FR + aSUR - Vtheta) / (Math.Cos(DFR_wall - Wall_Angle + Vtheta) * Math.Cos(aSUR - Wall_Angle)))) ^ 2)))

        If Double.IsNaN(kp) = True Then kp = 1
        'se ho inserito un coefficiente di zona DIFFERENTE da 0, allora modifica il kp
        If Ay <> 0 Then kp = kp * (1 - Ay)

        Dim Numerator(3), Denominator(3) As String
        Dim Nump(3), DenomP(3) As String
        Dim MM(5), numeratorMM(5), denominatorMM(5), NumPMM(5), DenomPMM(5) As String
        Dim mval As Double

        'scrive la formula per l'obliquità (componente VERTICALE)

        Numerator(0) = "cos"
        Nump(0) = "2"
        Numerator(1) = "(" & GREEK_PHI & " + " & GREEK_THETA & " - " & GREEK_BETA & "eq) (1 - "
        Numerator(2) = GREEK_ALPHA
        DenomP(2) = "y"
        Numerator(3) = ")"

        'scrive la formula del coeff. spinta passiva Kp

        'arriva beta_eq e theta come variabili al problema!

        mval = (Math.Sin(FR + DFR_wall) * Math.Sin(FR + aSUR - Vtheta)) / ((Math.Cos(DFR_wall - Wall_Angle + Vtheta)) * (Math.Cos(aSUR - Wall_Angle)))

        MM(0) = "cos"
        NumPMM(0) = "2"
        MM(1) = "(" & GREEK_THETA & ")"
        MM(2) = "cos"
        ' The exponent 2 on cos βeq matches the squared cos(Vtheta) in the kp of this form.
        NumPMM(2) = "2"

        MM(3) = "(" & GREEK_BETA
        denominatorMM(3) = "eq"

        MM(4) = ") cos(" & GREEK_DELTA & " - " & GREEK_THETA & " + " & GREEK_BETA & "eq) [1 - m"
        NumPMM(4) = "0.5"
        MM(5) = "]"
        NumPMM(5) = "2"

        MyXML.Add_FractionGeneric("Coulomb K", "p", Denominator, Numerator, DenomP, Nump, numeratorMM, MM, denominatorMM, NumPMM, CStr(Math.Round(kp, 3)), " in wall friction direction")

        MyXML.Add_TwoParameterFraction("where m", "", "sin(" & GREEK_DELTA & " + " & GREEK_PHI & ") sin(" & GREEK_PHI & " + " & GREEK_ALPHA & " - " & GREEK_BETA & "eq)", "", "cos(" & GREEK_ALPHA & " - " & GREEK_BETA & "eq) cos(" & GREEK_ALPHA & " - " & GREEK_THETA & ")", "", CStr(Math.Round(mval, 4)), " ")

        'aggiunge cos theta
        If GetToHorizontal = True Then
            kp = kp * Math.Cos(-Wall_Angle + DFR_wall)
            MyXML.Add_TwoParameterMultiply("Coulomb horizontal K", "p.h", "cos(" & GREEK_DELTA & " - " & GREEK_THETA & ")", "", "K", "p.Coulomb", CStr(Math.Round(kp, 3)), " ")
        End If

        Return kp

    End Function

End Module
End Namespace
