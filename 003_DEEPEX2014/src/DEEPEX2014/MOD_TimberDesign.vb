' Sizes and checks timber members, round piles and rectangular sections, for combined axial load,
' biaxial bending and shear, and writes each intermediate quantity to a MyXML_Result report as it
' goes. TimberDesignCode supplies the strength multipliers and an optional temporary overstress
' factor, and TimberCodes holds one instance per design procedure once SetUpTimberDesignCodes has
' run. Analyze, usually reached through AnalyzePost, works in a fixed order: it factors the
' material strengths, applies size-effect factors and computes axial, flexural and shear
' resistances. It then passes these to one of four interaction checks, chosen by section shape and
' load sign, and stores the governing ratio and remaining capacities on the Beam_Check. Optimize
' repeats that analysis over a list of candidate sections and picks the passing one with the
' smallest area, or lets the user choose.
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_TimberSections
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.ModMain
Namespace DEEPEX2014

Public Module MOD_TimberDesign
    ''' <summary>
    ''' Holds the design procedures in a fixed order: the service set at index 0, the first AASHTO
    ''' set at 1, NYC DEP at 2 and the second AASHTO set at 3. This matches the CODE_ constants in
    ''' TimberDesignCode. The list stays empty until SetUpTimberDesignCodes is called.
    ''' </summary>
    Public TimberCodes As New List(Of TimberDesignCode)

    ''' <summary>
    ''' Must run before anything indexes TimberCodes by the CODE_ constants; calling it again
    ''' rebuilds the list rather than extending it.
    ''' </summary>
    Public Sub SetUpTimberDesignCodes()
        ' This instance exists only because SetDefaultCodes is an instance method; it fills the
        ' shared list and is not added to it.
        Dim Defaults As New TimberDesignCode
        Defaults.SetDefaultCodes(TimberCodes)
    End Sub

    ''' <summary>
    ''' One set of strength multipliers per design procedure. Analyze multiplies the material's Fb,
    ''' Fc, Fv and Ft by PHI_B, PHI_C, PHI_V and PHI_T, so every later capacity scales with these
    ''' values.
    ''' </summary>
    Public Class TimberDesignCode
        ''' <summary>
        ''' True for the two service procedures; Optimize reads it to decide whether the stress
        ''' checks are multiplied by the live-load factor FS_LL.
        ''' </summary>
        Public IsService As Boolean
        Public Name As String
        Public PHI_B As Double
        Public PHI_C As Double
        Public PHI_Cp As Double
        Public PHI_V As Double
        Public PHI_T As Double
        Public PHI_PILEDRIVE As Double
        Public PHI_CON As Double
        ''' <summary>
        ''' Only SetServiceNYCDEP sets this. Instances built by the other Set methods keep the
        ''' default False, so OverStressTemp is ignored for them.
        ''' </summary>
        Public HasOverStressForTemp As Boolean
        Public OverStressTemp As Double
        ''' <summary>
        ''' Index constants into TimberCodes; they hold only because SetDefaultCodes adds the codes
        ''' in this same order.
        ''' </summary>
        Public Const CODE_Allowable As Integer = 0
        Public Const CODE_AASHTO_LRFD6 As Integer = 1
        Public Const CODE_NYCDEP As Integer = 2
        Public Const CODE_AASHTO_LRFD9 As Integer = 3
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Clears the list first, so repeated calls rebuild it instead of appending duplicates.
        ''' Each entry is a fresh instance, so any field a Set method leaves alone keeps its default
        ''' value.
        ''' </summary>
        Public Sub SetDefaultCodes(ByRef T As List(Of TimberDesignCode))
            T.Clear()
            Dim M1 As New TimberDesignCode
            M1.SetService()
            T.Add(M1)

            Dim M2 As New TimberDesignCode
            M2.SetAASHTO_LRFD6()
            T.Add(M2)

            Dim M3 As New TimberDesignCode
            M3.SetServiceNYCDEP()
            T.Add(M3)


            Dim M4 As New TimberDesignCode
            M4.SetAASHTO_LRFD9th()
            T.Add(M4)

        End Sub

        ''' <summary>
        ''' Resistance factors are applied directly as multipliers on nominal stresses; for example,
        ''' PHI_B = 0.85 turns a bending strength of 2.0 into 1.7.
        ''' </summary>
        Public Sub SetAASHTO_LRFD6()
            IsService = False
            Name = "AASHTO LRFD 8th"
            PHI_B = 0.85
            PHI_V = 0.75
            PHI_C = 0.9
            PHI_Cp = 0.9
            PHI_T = 0.8
            PHI_PILEDRIVE = 1.15
            PHI_CON = 0.65
        End Sub

        Public Sub SetService()
            IsService = True
            Name = "NWS all."
            ' Each factor is a ratio rounded to three decimals: 1.7/5 = 0.34, 1.5/5 = 0.3, 0.9/5 =
            ' 0.18, 3/7 gives 0.429, 1.6/5 = 0.32 and 1.3/5 = 0.26.
            PHI_B = Math.Round(1.7 / 5.0, 3)
            PHI_V = Math.Round(1.5 / 5.0, 3)
            PHI_C = Math.Round(0.9 / 5.0, 3)
            PHI_Cp = Math.Round(3.0 / 7.0, 3)
            PHI_T = Math.Round(1.6 / 5.0, 3)
            PHI_PILEDRIVE = 1.15
            PHI_CON = Math.Round(1.3 / 5.0, 3)
            ' Overwrites the Name set above, so the label carries the rounded factors: "Service, "
            ' followed by the phi symbol with c.=0.18, then b.=0.34.
            Name = "Service, " & GREEK_PHI & "c.=" & PHI_C & ", " & GREEK_PHI & "b.=" & PHI_B
        End Sub

        ''' <summary>
        ''' Uses the same ratios as SetService except PHI_Cp, which is 3/14, about 0.214, half the
        ''' service value. It also enables a 4/3 overstress (about 1.333), which Analyze and
        ''' ReturnFb apply to temporary members that are not compression members.
        ''' </summary>
        Public Sub SetServiceNYCDEP()
            IsService = True
            PHI_B = Math.Round(1.7 / 5.0, 3)
            PHI_V = Math.Round(1.5 / 5.0, 3)
            PHI_C = Math.Round(0.9 / 5.0, 3)
            PHI_Cp = Math.Round(3.0 / 14.0, 3)
            PHI_T = Math.Round(1.6 / 5.0, 3)
            PHI_PILEDRIVE = 1.15
            PHI_CON = Math.Round(1.3 / 5.0, 3)
            Name = "NYC DEP, " & GREEK_PHI & "c.=" & PHI_C & ", " & GREEK_PHI & "b.=" & PHI_B
            HasOverStressForTemp = True
            OverStressTemp = 4 / 3
        End Sub

        ''' <summary>
        ''' Holds the same numbers as SetAASHTO_LRFD6 and differs only in Name, so both entries
        ''' produce identical check results.
        ''' </summary>
        Public Sub SetAASHTO_LRFD9th()
            IsService = False
            Name = "AASHTO LRFD 9th"
            PHI_B = 0.85
            PHI_V = 0.75
            PHI_C = 0.9
            PHI_Cp = 0.9
            PHI_T = 0.8
            PHI_PILEDRIVE = 1.15
            PHI_CON = 0.65
        End Sub

    End Class

    ''' <summary>
    ''' Timber member design calculations. The class keeps no state between calls: each method works
    ''' from its arguments and writes its working lines to the MyXML_Result it is given, so one
    ''' instance can serve many sections in turn.
    ''' </summary>
    Public Class TimberPileSTRdesign
        ''' <summary>
        ''' SectionType values. ReturnKce, ReturnKbe and ReturnC choose coefficients by them, and
        ''' Analyze compares SectionType against 0 for the round-pile path.
        ''' </summary>
        Public Const SectionType_RoundPile As Integer = 0
        Public Const SectionType_RectSawn As Integer = 1
        Public Const SectionType_RectMEL As Integer = 2
        Public Const SectionType_RectMSR As Integer = 3
        Public Const SectionType_RectGlulam As Integer = 4

        ''' <summary>
        ''' GradeType values read by the size-effect functions; any other value falls through their
        ''' Select Case and leaves Cf at its starting 1.0.
        ''' </summary>
        Public Const GradeType_SelectStructural As Integer = 0
        Public Const GradeType_No1 As Integer = 1
        Public Const GradeType_No2 As Integer = 2


        ''' <summary>
        ''' WoodType values. Both southern pine kinds follow the simple 12-inch rule in the
        ''' size-effect functions, and every other kind follows the grade-based rules.
        ''' </summary>
        Public Const WoodType_General As Integer = 0
        Public Const WoodType_SouthernPine As Integer = 1
        Public Const WoodType_MixedSouthernPine As Integer = 2
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Returns 1 whatever the input; the format conversion factors Analyze divides by come from
        ''' Ckf_Flexure and Ckf_Comp.
        ''' </summary>
        Public Function AAHSTO_Ckf() As Double
            Dim Ckf As Double = 1
            'AASHTO 8.5.2.2
            Return Ckf
        End Function

        ''' <summary>
        ''' Always returns 1.0; the size- and stress-dependent wet-service factors are computed by
        ''' the Cm_WetService functions further down.
        ''' </summary>
        Public Function AASHTO_Cm() As Double
            Dim Cm As Double = 1.0
            Return Cm
        End Function

        ''' <summary>
        ''' Always 1.0; the size factors by load type come from the Cf_SizeEffectFactor functions.
        ''' </summary>
        Public Function AASHTO_Cf() As Double
            Dim Cf As Double = 1.0
            Return Cf
        End Function

        ''' <summary>
        ''' Maps a limit-state number to a time-effect factor: 1 gives 0.8, 2 and 5 give 1.0, 3
        ''' gives 2.0 and 4 gives 0.6. Any other number, including 0, keeps the starting 1.0. The
        ''' argument is ByRef but is only read.
        ''' </summary>
        Public Function AASHTO_Clambda(ByRef LimitState As Integer) As Double
            Dim Clambda As Double = 1.0
            Select Case LimitState
                Case Is = 1
                    Clambda = 0.8
                Case Is = 2
                    Clambda = 1.0
                Case Is = 3
                    Clambda = 2.0
                Case Is = 4
                    Clambda = 0.6
                Case Is = 5
                    Clambda = 1.0
            End Select
            Return Clambda
        End Function

        ''' <summary>
        ''' Shear resistance is Av fv / 1.5, scaled by MyI.ConvFY into force units. Example: Av =
        ''' 100, fv = 0.3 and ConvFY = 1 give V = 100 x 0.3 / 1.5 = 20. Analyze passes the full
        ''' section area and Fv after factoring and any temporary overstress.
        ''' </summary>
        Public Function Vn(ByRef Av As Double, ByRef fv As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            'AASHTO_LRFD 8.7.2
            Dim V As Double = Av * fv * MyI.ConvFY / 1.5
            MyXML.Add_FractionTwoByOne("V", "cap", "A", "v", "", "f", "v", "", "1.5", "", "", Math.Round(V, MyI.RoundF), MyI.UnitF & " Eq. 8.7-2")
            Return V
        End Function

        ''' <summary>
        ''' Flexural resistance S fb: ConvFY turns stress into force, and dividing by ConvLD brings
        ''' the product into the moment unit. The subscript labels only the report line. Example: S
        ''' = 96, fb = 1.5 and both conversions 1 give Mn = 144.
        ''' </summary>
        Public Function Mn_Section(ByRef Sxx As Double, ByRef fb As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByVal subscript As String) As Double
            Dim Mn As Double = Sxx * fb * MyI.ConvFY / MyI.ConvLD
            MyXML.Add_TwoParameterMultiply("M", "n." & subscript, "S", subscript, "f", "b", Math.Round(Mn, MyI.RoundM), MyI.UnitM)
            Return Mn
        End Function

        ''' <summary>
        ''' Moment strength governed by lateral buckling. When d &lt;= b the stability factor is 1
        ''' and no buckling reduction applies. The result is fb * S * CL, with CL from FT = Kbe E / RT^2.
        ''' Example: Le * ConvLD = 120, d = 12, b = 4 give RT = sqrt(90), about 9.487. With Kbe =
        ''' 0.76 and E = 1600, FT = 1216 / 90, about 13.51.
        ''' </summary>
        Public Function AASHTO_MnB_Rect(ByRef MyXML As MyXML_Result, ByRef subscript As String, ByRef Selastic As Double, ByRef fb As Double, ByRef d As Double, ByRef b As Double, ByRef LeFeetOrM As Double, ByRef E As Double, ByRef MyI As ProjectInformation, Optional ByRef Kbe As Double = 0.76) As Double
            'AASHTO_LRFD 8.6
            Dim RT, FT, M, A, Cp As Double
            ' For the weak axis Analyze swaps d and b, so the d and b echoed here are depth and
            ' width as seen for this bending axis, not necessarily the section's own d and b.
            MyXML.Add_SimpleText("Examine buckling controlled moment strength for axis " & subscript)
            MyXML.Add_SimpleEqual("d", , Math.Round(d, MyI.RoundDX), MyI.UnitD & " for this equation check only:")
            MyXML.Add_SimpleEqual("b", , Math.Round(b, MyI.RoundDX), MyI.UnitD & " for this equation check only:")
            'AASHTO_LRFD 8.6.2-5
            RT = Math.Min(Math.Sqrt(LeFeetOrM * MyI.ConvLD * d / (b ^ 2)), 50)
            ' The cap of 50 on RT means very slender spans cannot push FT below Kbe E / 2500.
            MyXML.Add_SimpleEqual("r", "b", "min([Le d/b^2]^0.5,50) = " & Math.Round(RT, 3), " Eq. 8.6.2-5")
            'AASHTO_LRFD 8.6.2-4
            FT = Kbe * E / (RT ^ 2)
            MyXML.Add_FractionTwoByOne("F", "be", "K", "be", , "E", , , "r", "b", "2", Math.Round(FT, MyI.RoundF + 1), MyI.UnitFy & " Eq. 8.6.2-4")
            'AASHTO_LRFD 8.6.2-3
            A = FT / fb
            ' A compares the buckling stress with the factored bending stress; as A grows, the CL
            ' expression below tends toward 1.
            MyXML.Add_FractionSimple("A", , "F", "be", "f", "b", Math.Round(A, 3), " Eq. 8.6.2-3")
            'AASHTO_LRFD 8.6.2-2 
            If d <= b Then
                ' FT and A were computed and reported before this test, but they have no effect on
                ' the result when this branch is taken.
                Cp = 1.0
                MyXML.Add_SimpleEqual("C", "L", "1", " for d smaller equal to b dimension.")
            Else
                ' Continuing the summary's example with fb = 2: A = 13.51/2, about 6.756, (1 +
                ' A)/1.9 is about 4.082, and the root of 60.16/3.61 - 7.112 is about 3.091, so CL
                ' is about 0.991.
                Cp = (1 + A) / 1.9 - Math.Sqrt(((1 + A) ^ 2) / 3.61 - A / 0.95)
                MyXML.Add_SimpleEqual("C", "L", "(1 + A)/1.9 - [(1+A)^2/3.61 - A/0.95]^0.5 = " & Math.Round(Cp, 3), " Eq. 8.6.2-2")
            End If
            'AASHTO_LRFD 8.6.2-1
            M = fb * Selastic * Cp * MyI.ConvFY / MyI.ConvLD
            ' The result uses the same units as Mn_Section, so the two can be compared directly;
            ' Analyze keeps the smaller of the xx and yy values.
            MyXML.Add_ThreeParameterMultiply("M", "nb." & subscript, "f", "b", "S", "el." & subscript, "C", "L", Math.Round(M, MyI.RoundM), MyI.UnitM & " Eq. 8.6.2-1")
            Return M
        End Function

        ''' <summary>
        ''' Axial resistance about one axis of a rectangular section. AASHTO_Cp builds the column
        ''' stability factor from the axis dimension d and the effective length Le, then Pn
        ''' multiplies it into A Fc. Analyze calls this once with d and LeX and once with b and LeY,
        ''' and keeps the smaller result.
        ''' </summary>
        Public Function PnRect(ByRef Asection As Double, ByRef Fc As Double, ByRef E As Double, ByRef d As Double, ByVal Le As Double, ByRef MyI As ProjectInformation, ByRef kCE As Double, ByRef c As Double, ByRef MyXML As MyXML_Result, ByRef subscript As String) As Double
            Dim Cp As Double = AASHTO_Cp(Fc, kCE, E, d, Le, MyI, c, MyXML, subscript)
            Dim PnResult As Double = Pn(Asection, Fc, MyI, Cp, MyXML, subscript)
            Return PnResult
        End Function

        ''' <summary>
        ''' Chooses the coefficient for the buckling stress FcE. Round piles and glulam share 0.76,
        ''' sawn is 0.52, MEL 0.67 and MSR 0.73. Unknown types fall to the 0.52 default but are
        ''' labelled as regular timber in the report.
        ''' </summary>
        Public Function ReturnKce(ByRef MySecType As Integer, ByRef MyXML As MyXML_Result) As Double
            Dim val As Double = 0.52
            Select Case MySecType
                Case SectionType_RoundPile, SectionType_RectGlulam
                    val = 0.76
                    MyXML.Add_SimpleEqual("K", "ce", Math.Round(val, 3), " for round piles or rect glulam")
                Case Is = SectionType_RectSawn
                    val = 0.52
                    MyXML.Add_SimpleEqual("K", "ce", Math.Round(val, 3), " for rect sawn")
                Case Is = SectionType_RectMEL
                    val = 0.67
                    MyXML.Add_SimpleEqual("K", "ce", Math.Round(val, 3), " for rect MEL")
                Case Is = SectionType_RectMSR
                    val = 0.73
                    MyXML.Add_SimpleEqual("K", "ce", Math.Round(val, 3), " for rect MSR")
                Case Else
                    MyXML.Add_SimpleEqual("K", "ce", Math.Round(val, 3), " for regular timber")
            End Select
            Return val
        End Function

        ''' <summary>
        ''' Same pattern for the bending buckling coefficient: 1.1 for round piles and glulam, 0.76
        ''' for sawn and unknown types, 0.98 for MEL and 1.06 for MSR. Analyze passes the result as
        ''' Kbe to AASHTO_MnB_Rect for both axes.
        ''' </summary>
        Public Function ReturnKbe(ByRef MySecType As Integer, ByRef MyXML As MyXML_Result) As Double
            Dim val As Double = 0.76
            Select Case MySecType
                Case SectionType_RoundPile, SectionType_RectGlulam
                    val = 1.1
                    MyXML.Add_SimpleEqual("K", "be", Math.Round(val, 3), " for round piles or rect glulam")
                Case Is = SectionType_RectSawn
                    val = 0.76
                    MyXML.Add_SimpleEqual("K", "be", Math.Round(val, 3), " for rect sawn")
                Case Is = SectionType_RectMEL
                    val = 0.98
                    MyXML.Add_SimpleEqual("K", "be", Math.Round(val, 3), " for rect MEL")
                Case Is = SectionType_RectMSR
                    val = 1.06
                    MyXML.Add_SimpleEqual("K", "be", Math.Round(val, 3), " for rect MSR")
                Case Else
                    MyXML.Add_SimpleEqual("K", "be", Math.Round(val, 3), " for regular timber")
            End Select
            Return val
        End Function

        ''' <summary>
        ''' Returns the c constant of the column stability equation: 0.85 for round piles, 0.9 for
        ''' glulam and 0.8 for every other type. Analyze stores it in KceY but passes it to PnRect
        ''' as c.
        ''' </summary>
        Public Function ReturnC(ByRef MySecType As Integer, ByRef MyXML As MyXML_Result) As Double
            Dim val As Double = 0.8
            Select Case MySecType
                Case Is = SectionType_RoundPile
                    val = 0.85
                    MyXML.Add_SimpleEqual("C", , Math.Round(val, 3), " for round pile")
                Case Is = SectionType_RectGlulam
                    val = 0.9
                    MyXML.Add_SimpleEqual("C", , Math.Round(val, 3), " for rect glulam")
                Case Else
                    MyXML.Add_SimpleEqual("C", , Math.Round(val, 3), " for regular timber")
            End Select
            Return val
        End Function


        ''' <summary>
        ''' Round-pile axial resistance with the pile values of c and Kce fixed rather than looked
        ''' up, so no section type is needed. Analyze passes the larger of LeX and LeY, so the
        ''' longer unbraced length governs the circular section.
        ''' </summary>
        Public Function PnPile(ByRef Asection As Double, ByRef Fc As Double, ByRef E As Double, ByRef d As Double, ByVal Le As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef subscript As String) As Double
            'AASHTO LRFD 8.8.2
            'just applies to round piles
            Dim c As Double = 0.85
            Dim Kce As Double = 0.76
            Dim Cp As Double = AASHTO_Cp(Fc, Kce, E, d, Le, MyI, c, MyXML, subscript)
            Dim PnResult As Double = Pn(Asection, Fc, MyI, Cp, MyXML, subscript)
            Return PnResult
        End Function


        ''' <summary>
        ''' Pn = A Fc Cp ConvFY. Example: A = 113.1, Fc = 0.9, Cp = 0.5 and ConvFY = 1 give about
        ''' 50.9. Fc arrives already factored and size-adjusted by the caller.
        ''' </summary>
        Public Function Pn(ByRef Asection As Double, ByRef Fc As Double, ByRef MyI As ProjectInformation, ByRef Cp As Double, ByRef MyXML As MyXML_Result, ByRef subscript As String) As Double
            'AASHTO LRFD 8.8
            Dim PnValue As Double = Asection * Fc * Cp * MyI.ConvFY
            MyXML.Add_ThreeParameterMultiply("P", "n." & subscript, "A", "section", "f", "c", "C", "p", Math.Round(PnValue, MyI.RoundF), MyI.UnitF)
            Return PnValue
        End Function


        ''' <summary>
        ''' Column stability factor. Le is ByVal, so replacing a zero length with 0.0001 below does
        ''' not change the caller's value; the replacement keeps AASHTO_FcE from dividing by zero,
        ''' and B is then capped at 1.
        ''' </summary>
        Public Function AASHTO_Cp(ByRef Fc As Double, ByRef KcE As Double, ByRef E As Double, ByRef d As Double, ByVal Le As Double, ByRef MyI As ProjectInformation, ByRef c As Double, ByRef MyXML As MyXML_Result, ByRef subscript As String) As Double
            'AASHTO LRFD 8.8.2 Eq 8.8.2-2
            Dim Cp As Double
            If Le = 0.0 Then Le = 0.0001
            Dim FcE As Double = AASHTO_FcE(KcE, E, d, Le, MyI, MyXML, subscript)
            Dim B As Double = AASHTO_Bcomp(FcE, Fc, MyXML)
            ' Example: B = 0.5 and c = 0.8 give 1.5/1.6 = 0.9375 and 0.9375^2 - 0.625 = 0.2539,
            ' whose root is 0.5039, so Cp is about 0.434. With B at its cap of 1 and c = 0.8, the
            ' same steps give about 0.691.
            Cp = (1 + B) / (2 * c) - ((((1 + B) / (2 * c)) ^ 2 - (B / c)) ^ 0.5)
            MyXML.Add_SimpleEqual("C", "p", "(1 + B) / (2 c) - [((1 + B)/(2 c))^2 - B/c]^0.5 = " & Math.Round(Cp, 3), "Eq. 8.8.2-2")
            ' The clamp limits Cp to 1; both the raw and the clamped value appear in the report.
            Cp = Math.Min(Cp, 1.0)
            MyXML.Add_TwoParameterMinComma("C", "p", "C", "p", "1", "", Math.Round(Cp, 3), "")

            Return Cp
        End Function

        ''' <summary>
        ''' Buckling stress Kce E d^2 / Le^2. Only d is scaled by MyI.ConvDX, so Le must already be
        ''' in the unit d converts to. dSTRING changes only the symbol shown in the report. Example:
        ''' Kce = 0.52, E = 1600, converted d = 12 and Le = 144 give 0.52 x 1600 x 144 / 20736,
        ''' about 5.78.
        ''' </summary>
        Public Function AASHTO_FcE(ByRef KcE As Double, ByRef E As Double, ByRef d As Double, ByRef Le As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef subscript As String, Optional ByRef dSTRING As String = "d") As Double
            'AASHTO LRFD Eq. 8.8.2-1
            Dim FcE As Double = KcE * E * (d * MyI.ConvDX) ^ 2 / (Le ^ 2)
            MyXML.Add_OneParameterMergeTwoParameterFractionWithExponent("f", "ce" & subscript, "E K", "ce", "", dSTRING, "", "L", "e." & subscript, Math.Round(FcE, MyI.RoundF + 1), MyI.UnitFy, "2")
            Return FcE
        End Function

        ''' <summary>
        ''' B is the ratio of buckling stress to crushing stress, capped at 1. Example: Fce = 0.5
        ''' and Fc = 1.2 give B of about 0.417, while Fce = 3 gives 1.
        ''' </summary>
        Private Function AASHTO_Bcomp(ByRef Fce As Double, ByRef Fc As Double, ByRef MyXML As MyXML_Result) As Double
            Dim B As Double = Math.Min(Fce / Fc, 1.0)
            MyXML.Add_FractionSimple("B", "", "F", "ce", "F", "c", Math.Round(B, 3), " Eq. 8.8.2-3 not greater than 1")
            Return B
        End Function

        ''' <summary>
        ''' Slenderness for bending about x: the square root of length times depth over width
        ''' squared, capped at 50 as in AASHTO_MnB_Rect.
        ''' </summary>
        Public Function AASHTO_Rbx(ByRef Lx As Double, ByRef d As Double, ByRef b As Double, ByRef MyI As ProjectInformation) As Double
            'AASHTO LRFD Eq. 8.6.4.2
            Dim RbX As Double = Math.Sqrt(((Lx * MyI.ConvLD) * d) / (b ^ 2))
            RbX = Math.Min(RbX, 50.0)
            Return RbX
        End Function

        ''' <summary>
        ''' Mirror of AASHTO_Rbx with depth and width swapped. Example: Ly x ConvLD = 120, b = 4 and
        ''' d = 12 give sqrt(480/144), about 1.826.
        ''' </summary>
        Public Function AASHTO_Rby(ByRef Ly As Double, ByRef d As Double, ByRef b As Double, ByRef MyI As ProjectInformation) As Double
            'AASHTO LRFD Eq. 8.6.4.2
            Dim RbY As Double = Math.Sqrt(((Ly * MyI.ConvLD) * b) / (d ^ 2))
            RbY = Math.Min(RbY, 50.0)
            Return RbY
        End Function


        ''' <summary>
        ''' Gross-area tension resistance with no stability factor; Analyze uses it whenever the
        ''' axial load P is negative.
        ''' </summary>
        Public Function PnTension(ByRef Asection As Double, ByRef Ft As Double, ByRef MyI As ProjectInformation) As Double
            Return Asection * Ft * MyI.ConvFY
        End Function

        ''' <summary>
        ''' Forwards a stored section to Analyze, taking depth, area, width, type, grade and wood
        ''' type from SEC and effective lengths from BC. WideFaceLoading is omitted, so on this path
        ''' Analyze always treats the section as loaded on its narrow face.
        ''' </summary>
        Public Sub AnalyzePost(ByRef SEC As TimberSection, ByRef MyL As BeamLoad, ByRef BC As Beam_Check, ByRef MyI As ProjectInformation, ByRef MAT As StructuralMaterial, ByRef TC As TimberDesignCode, ByRef IsCompMember As Boolean, ByRef IsTempMember As Boolean, ByRef MyXML As MyXML_Result)
            Analyze(MyXML, SEC.D, SEC.A, BC.Lx, MyL, BC, MyI, MAT, TC, SEC.b, SEC.SectionType, BC.Ly, IsCompMember, IsTempMember, , SEC.GradeType, SEC.WoodType)
        End Sub


        ''' <summary>
        ''' Repeats only the flexural part of Analyze to give the adjusted bending stress: factored
        ''' Fb, the size effect for non-pile sections, then the temporary overstress. The report
        ''' object is local and discarded, so nothing reaches any caller's report.
        ''' </summary>
        Public Function ReturnFb(ByRef d As Double, ByRef MyI As ProjectInformation, ByRef MAT As StructuralMaterial, ByRef TC As TimberDesignCode, ByRef b As Double, ByRef SectionType As Integer, IsCompressionMember As Boolean, IsTempMember As Boolean, Optional WideFaceLoading As Boolean = False, Optional GradeType As Integer = 0, Optional WoodType As Integer = 0)
            Dim MyXML As New MyXML_Result
            Dim Fb As Double = MAT.Fb * TC.PHI_B
            Dim Ckf As Double = Ckf_Flexure(MyXML)
            Dim CkfCOMP As Double = Ckf_Comp(MyXML)
            ' Fbo, the factored Fb divided by the flexure format factor, is handed to the
            ' size-effect function as an argument.
            Dim Fbo As Double = Fb / Ckf
            Dim E As Double = MAT.E
            Dim Cf As Double = 1.0
            ' Analyze tests SectionType = 0 while this uses the named constant; both select the
            ' same round-pile case.
            If SectionType <> SectionType_RoundPile Then
                Cf = Cf_SizeEffectFactorFbo(d, b, GradeType, WideFaceLoading, Fbo, MyI, WoodType, MyXML)
            Else
                MyXML.Add_SimpleEqual("C", "fb", "1", " for timber piles")
            End If
            Fb *= Cf

            ' The overstress applies only to temporary members that are not compression members,
            ' and only when the code enables it.
            If IsTempMember And IsCompressionMember = False Then
                If TC.HasOverStressForTemp Then
                    Fb *= TC.OverStressTemp
                End If
            End If
            Return Fb
        End Function

        ''' <summary>
        ''' Full strength check of one member. In order it factors the material strengths, applies
        ''' size factors and then the temporary overstress, computes the axial resistance for
        ''' compression or tension, and runs the round-pile or rectangular interaction check plus
        ''' the shear check. Results land on BC: StressCheck is the governing combined ratio,
        ''' StressCheckV the shear ratio, Pa the axial resistance, and MaX and MaY the moment
        ''' capacities left after the axial load.
        ''' </summary>
        Public Sub Analyze(ByRef MyXML As MyXML_Result, ByRef d As Double, ByRef Asection As Double, ByRef LeX As Double, ByRef MyL As BeamLoad, ByRef BC As Beam_Check, ByRef MyI As ProjectInformation, ByRef MAT As StructuralMaterial, ByRef TC As TimberDesignCode, ByRef b As Double, ByRef SectionType As Integer, ByRef LeY As Double, IsCompressionMember As Boolean, IsTempMember As Boolean, Optional WideFaceLoading As Boolean = False, Optional GradeType As Integer = 0, Optional WoodType As Integer = 0)
            '******************************************************************************************
            'Factored member strength variable
            Dim Mrxx, Mryy, Mnx, Mny, PNRECTX, PnRECTY, v, VnCap As Double
            ' CheckString holds the numeric interaction ratio despite its name.
            Dim PnFinal, Zx, Zy, Mulimate, CheckString, Mcap As Double
            '******************************************************************************************
            Dim Fb As Double = MAT.Fb * TC.PHI_B
            Dim Fc As Double = MAT.Fc * TC.PHI_C
            Dim Fv As Double = MAT.Fv * TC.PHI_V
            ' MAT.Ft is indexed, and only element 0 is used here.
            Dim Ft As Double = MAT.Ft(0) * TC.PHI_T

            MyXML.Add_SimpleEqual(GREEK_PHI, "c", Math.Round(TC.PHI_C, 3), " factor for compression")
            MyXML.Add_SimpleEqual(GREEK_PHI, "b", Math.Round(TC.PHI_B, 3), " factor for bending")
            MyXML.Add_SimpleEqual(GREEK_PHI, "t", Math.Round(TC.PHI_T, 3), " factor for tension")
            MyXML.Add_SimpleEqual(GREEK_PHI, "v", Math.Round(TC.PHI_V, 3), " factor for shear")
            MyXML.Add_SimpleEqual("f", "bu", Math.Round(MAT.Fb, MyI.RoundF), MyI.UnitFy)
            MyXML.Add_SimpleEqual("f", "cu", Math.Round(MAT.Fc, MyI.RoundF), MyI.UnitFy)
            MyXML.Add_SimpleEqual("f", "vu", Math.Round(MAT.Fv, MyI.RoundF), MyI.UnitFy)
            MyXML.Add_SimpleEqual("f", "tu", Math.Round(MAT.Ft(0), MyI.RoundF), MyI.UnitFy)
            MyXML.Add_TwoParameterMultiply("f", "v", GREEK_PHI, "v", "f", "vu", Math.Round(Fv, MyI.RoundF), MyI.UnitFy)
            MyXML.Add_TwoParameterMultiply("f", "b", GREEK_PHI, "b", "f", "bu", Math.Round(Fb, MyI.RoundF), MyI.UnitFy)
            MyXML.Add_TwoParameterMultiply("f", "c", GREEK_PHI, "c", "f", "cu", Math.Round(Fc, MyI.RoundF), MyI.UnitFy)
            MyXML.Add_TwoParameterMultiply("f", "t", GREEK_PHI, "t", "f", "tu", Math.Round(Ft, MyI.RoundF), MyI.UnitFy)

            ' Fb2 and Fc2 are the flexure and compression format factors, 2.5/0.85 and 2.5/0.9;
            ' Fb2 forms Fbo on the next line.
            Dim Fb2 As Double = Ckf_Flexure(MyXML)
            Dim Fc2 As Double = Ckf_Comp(MyXML)
            ' Example: MAT.Fb = 2.0 with PHI_B = 0.85 gives Fb = 1.7, and Fbo = 1.7 / 2.941, about
            ' 0.578.
            Dim Fbo As Double = Fb / Fb2
            MyXML.Add_FractionSimple("f", "bo", "f", "b", "C", "kf.flexure", Math.Round(Fbo, MyI.RoundF + 1), MyI.UnitFy)

            Dim E As Double = MAT.E
            '******************************************************************************************
            Dim Cf As Double = 1.0
            ' Compression and tension size factors are applied to every section type, piles
            ' included; only the flexural factor is skipped for round piles.
            Dim CfCOMP As Double = 1.0
            Dim CfTension As Double = 1.0

            '************** Return size effect factor of flexural
            If SectionType = 0 Then
                ' SectionType 0 is SectionType_RoundPile.
                Cf = 1.0
                MyXML.Add_SimpleEqual("C", "fb", "1", " for timber piles")
            Else
                Cf = Cf_SizeEffectFactorFbo(d, b, GradeType, WideFaceLoading, Fbo, MyI, WoodType, MyXML)
            End If
            CfCOMP = Cf_SizeEffectFactorFco(d, b, GradeType, WideFaceLoading, Fbo, MyI, WoodType, MyXML)
            CfTension = Cf_SizeEffectFactorFto(d, b, GradeType, WideFaceLoading, Fbo, MyI, WoodType, MyXML)
            ' From here on Fb, Fc and Ft are the strengths used by every later capacity
            ' calculation.
            Fb *= Cf
            Fc *= CfCOMP
            Ft *= CfTension
            MyXML.Add_TwoParameterMultiply("f", "b", "f", "b", "C", "fb", Math.Round(Fb, MyI.RoundF + 1), MyI.UnitFy)
            MyXML.Add_TwoParameterMultiply("f", "c", "f", "c", "C", "fc", Math.Round(Fc, MyI.RoundF + 1), MyI.UnitFy)
            MyXML.Add_TwoParameterMultiply("f", "t", "f", "t", "C", "ft", Math.Round(Ft, MyI.RoundF + 1), MyI.UnitFy)

            ' Fb, Fv and Ft are raised by the overstress, but Fc is not.
            If IsTempMember And IsCompressionMember = False Then
                If TC.HasOverStressForTemp Then
                    Fb *= TC.OverStressTemp
                    Fv *= TC.OverStressTemp
                    Ft *= TC.OverStressTemp
                    MyXML.Add_SimpleEqual("m", "over", Math.Round(TC.OverStressTemp, 3), " overstress factor for temporary tension member")
                    MyXML.Add_TwoParameterMultiply("f", "b", "f", "b", "m", "over", Math.Round(Fb, MyI.RoundF + 1), MyI.UnitFy)
                    MyXML.Add_TwoParameterMultiply("f", "c", "f", "c", "m", "over", Math.Round(Fc, MyI.RoundF + 1), MyI.UnitFy)
                    MyXML.Add_TwoParameterMultiply("f", "t", "f", "t", "m", "over", Math.Round(Ft, MyI.RoundF + 1), MyI.UnitFy)
                End If
            End If

            ' KceY actually receives the c constant from ReturnC; PnRect takes it as its c
            ' argument for both axes.
            Dim KceX As Double = ReturnKce(SectionType, MyXML)
            Dim KceY As Double = ReturnC(SectionType, MyXML)
            ' Zero axial load counts as compression, so the stability calculations run even when
            ' there is no axial force.
            If MyL.P >= 0.0 Then
                If SectionType = SectionType_RoundPile Then
                    ' A round pile has one diameter d, so one axial resistance is enough, taken
                    ' over the longer effective length.
                    PnFinal = PnPile(Asection, Fc, E, d, Math.Max(LeX, LeY), MyI, MyXML, "r")
                Else
                    ' Each axis pairs its own dimension with its own length: x uses d with LeX and
                    ' y uses b with LeY. With d = 12, b = 4 and equal lengths, the yy value is
                    ' usually smaller, because FcE scales with the dimension squared.
                    PNRECTX = PnRect(Asection, Fc, E, d, LeX, MyI, KceX, KceY, MyXML, "xx")
                    PnRECTY = PnRect(Asection, Fc, E, b, LeY, MyI, KceX, KceY, MyXML, "yy")
                    PnFinal = Math.Min(PNRECTX, PnRECTY)
                End If
            Else
                'this is tension loading
                PnFinal = PnTension(Asection, Ft, MyI)
            End If

            If SectionType = SectionType_RoundPile Then
                ' Circular section modulus pi d^3/32; d = 12 gives 1728 pi / 32, about 169.6.
                Zx = Math.PI * (d ^ 3) / 32.0
                MyXML.Add_FractionTwoByOne("S", "xx", GREEK_PI, , , "d", , "3", "32", , , Math.Round(Zx, MyI.RoundSX), " elastic section modulus")
                Mnx = Mn_Section(Zx, Fb, MyI, MyXML, "xx")
                Mrxx = Mnx 'this is stress check one
                ' A pile has no strong axis, so dead and live moments are summed in absolute value
                ' for each direction and combined into one resultant. Example: 30 about x and 40
                ' about y give 50.
                Mulimate = Math.Sqrt(((Math.Abs(MyL.MxDL) + Math.Abs(MyL.Mx)) ^ 2) + (Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL)) ^ 2)
                MyXML.Add_SimpleEqual("M", "u", "[(Mx.dl + Mx)^2 + (My.dl + My)^2]^0.5 = " & Math.Round(Mulimate, MyI.RoundM), MyI.UnitM & " combined moment")

                If MyL.P < 0.0 Then
                    CheckString = AASHTO_STR_CHECK_TENSION(d, MyL.P, Mulimate, PnFinal, Mnx, Mrxx, MyI, Mcap, MyXML)
                Else
                    ' The compression interaction takes FcE over LeX alone, with a 0.1 floor on
                    ' the length, whereas the axial resistance above used the larger of LeX and
                    ' LeY.
                    Dim FCE As Double = AASHTO_FcE(KceX, E, d, Math.Max(LeX, 0.1), MyI, MyXML, "", "d")
                    CheckString = AASHTO_STR_CHECK_COMP(MyL.P, Mulimate, PnFinal, Mnx, FCE, Asection, MyI, Mcap, MyXML)
                End If

                ' Shear components are combined the same way, and the whole area resists the
                ' resultant.
                v = Math.Sqrt((MyL.Vx ^ 2) + (MyL.Vy ^ 2))
                VnCap = Vn(Asection, Fv, MyI, MyXML)
                BC.StressCheckV = v / VnCap
                MyXML.Add_FractionSimple("rat", "v", "V", "u", "V", "cap", Math.Round(BC.StressCheckV, 3), " shear force stress check")
                BC.VcapXX = VnCap
                BC.VcapYY = VnCap
                BC.StressCheck = CheckString
                BC.Pa = PnFinal
                ' For piles one capacity covers both directions, so MaX and MaY both get Mcap.
                BC.MaX = Mcap
                BC.MaY = Mcap

            Else

                ' Rectangular moduli: b = 4 and d = 12 give Zx = 4 x 144/6 = 96 and Zy = 12 x 16/6
                ' = 32.
                Zx = b * (d ^ 2) / 6.0
                Zy = d * (b ^ 2) / 6.0
                MyXML.Add_FractionTwoByOne("S", "xx", "b", , , "d", , "2", "6", , , Math.Round(Zx, MyI.RoundSX), MyI.UnitSxx)
                MyXML.Add_FractionTwoByOne("S", "yy", "d", , , "b", , "2", "6", , , Math.Round(Zy, MyI.RoundSX), MyI.UnitSxx)


                Mnx = Mn_Section(Zx, Fb, MyI, MyXML, "xx")
                Mny = Mn_Section(Zy, Fb, MyI, MyXML, "yy")

                ' Mrxx and Mryy are the unreduced section moments; the tension check uses them as
                ' its second set of resistances.
                Mrxx = Mnx 'this is stress check one
                Mryy = Mny

                MyXML.Add_SimpleEqual("M", "rrx", Math.Round(Mrxx, MyI.RoundM), MyI.UnitM & " without Cv for piles")
                MyXML.Add_SimpleEqual("M", "rry", Math.Round(Mryy, MyI.RoundM), MyI.UnitM & " without Cv for piles")


                ' The buckling stresses for the interaction use KceX for both axes with a 0.1
                ' floor on length, and are then capped at Fc. The amplification term 1 - P/(FcE A)
                ' therefore never uses more than the crushing stress.
                Dim FCEx As Double = AASHTO_FcE(KceX, E, d, Math.Max(LeX, 0.1), MyI, MyXML, ".x", "d")
                Dim FCEY As Double = AASHTO_FcE(KceX, E, b, Math.Max(LeY, 0.1), MyI, MyXML, ".y", "b")
                FCEx = Math.Min(FCEx, Fc)
                FCEY = Math.Min(FCEY, Fc)
                Dim MrxBE As Double
                Dim McapX, McapY As Double
                ' Negative P goes to the tension interaction. The moments passed on are sums of
                ' absolute dead and live values, so the check functions always receive nonnegative
                ' moments.
                If MyL.P < 0.0 Then
                    'this is tension loading
                    CheckString = AASHTO_STR_CHECK_TENSION_RECT(d, b, MyL.P, Math.Abs(MyL.MxDL) + Math.Abs(MyL.Mx), Math.Abs(MyL.MyDL) + Math.Abs(MyL.Myy), PnFinal, Mnx, Mrxx, Mny, Mryy, MyI, McapX, McapY, MyXML)
                Else
                    Dim MbeMRectx As Double = ReturnKbe(SectionType, MyXML)
                    ' For the weak axis b and d are swapped, so AASHTO_MnB_Rect sees b as the
                    ' bending depth; when b is smaller than d, its d <= b branch applies and CL =
                    ' 1.
                    Dim MxBE As Double = AASHTO_MnB_Rect(MyXML, "xx", Zx, Fb, d, b, Math.Max(LeX, 0.1), E, MyI, MbeMRectx)
                    Dim MyBE As Double = AASHTO_MnB_Rect(MyXML, "yy", Zy, Fb, b, d, Math.Max(LeY, 0.1), E, MyI, MbeMRectx)
                    ' Only the smaller buckling moment is kept, and it becomes MrxBE in the
                    ' biaxial compression check.
                    MrxBE = Math.Min(MxBE, MyBE)
                    MyXML.Add_TwoParameterMinComma("M", "rxb", "M", "nb.xx", "M", "nb.yy", Math.Round(MrxBE, MyI.RoundM), MyI.UnitM)
                    CheckString = AASHTO_STR_CHECK_COMP_RECT(MyL.P, Math.Abs(MyL.MxDL) + Math.Abs(MyL.Mx), Math.Abs(MyL.MyDL) + Math.Abs(MyL.Myy), PnFinal, Mnx, Mny, FCEx, Asection, FCEY, MyI, McapX, McapY, MrxBE, MyXML)
                End If

                ' For a failing member the check functions would leave capacities clamped at zero,
                ' so they are replaced with the plain section moments to keep MaX and MaY
                ' meaningful; the round-pile branch has no such reset.
                If CheckString > 1.0 Then
                    McapX = Mnx
                    McapY = Mny
                    MyXML.Add_SimpleText("Stress check exceeds one, set moment resistances to Mrx, Mry so that stress checks can be expressed")
                    MyXML.Add_SimpleEqual("M", "rx", Math.Round(Mnx, MyI.RoundM), MyI.UnitM)
                    MyXML.Add_SimpleEqual("M", "ry", Math.Round(Mny, MyI.RoundM), MyI.UnitM)

                End If
                v = Math.Sqrt((MyL.Vx ^ 2) + (MyL.Vy ^ 2))
                MyXML.Add_SimpleEqual("V", "u", "[Vx^2 + Vy^2]^0.5 = " & Math.Round(v, MyI.RoundF), MyI.UnitF & " combined shear")
                VnCap = Vn(Asection, Fv, MyI, MyXML)
                BC.StressCheckV = v / VnCap
                MyXML.Add_FractionSimple("rat", "v", "V", "u", "V", "cap", Math.Round(BC.StressCheckV, 3), " shear force stress check")
                BC.VcapXX = VnCap
                BC.VcapYY = VnCap

                BC.StressCheck = CheckString
                BC.Pa = PnFinal
                BC.MaX = McapX
                BC.MaY = McapY
            End If

        End Sub


        '************************************************************************************************
        '************************************************************************************************
        'Following functions are just referenced by analyze sub
        '************************************************************************************************
        '************************************************************************************************

        Public Function AASHTO_STR_CHECK_TENSION(ByRef d As Double, ByRef Pu As Double, ByRef Mu As Double, ByRef Pr As Double, ByRef Mr As Double, ByRef Mrr As Double, ByRef MyI As ProjectInformation, ByRef Mcap As Double, ByRef MyXML As MyXML_Result) As Double
            'Stress Checks LRFD
            Dim STR_CHECK1 As Double = (Math.Abs(Pu) / Pr) + (Mu / Mr)
            ' Round-pile tension interaction. Ratio 1 adds the axial and bending utilisations.
            ' Ratio 2 lets the tensile force offset part of the moment through a d/6 term and is
            ' floored at 0. Mcap returns the moment capacity from whichever ratio governs.
            Dim STR_CHECK2 As Double
            MyXML.Add_SimpleEqual("rat", "1", "|Pu|/Pr + Mu/Mr = " & Math.Round(STR_CHECK1, 3), " Eq. 8.10.1-1")
            Dim MCAP1 As Double = ((1.0 - (Math.Abs(Pu) / Pr)) * Mr)
            MyXML.Add_SimpleEqual("M", "cap.1", "(1- |Pu|/Pr) Mr = " & Math.Round(MCAP1, MyI.RoundM), MyI.UnitM)

            ' Example: Pu = -20, Pr = 100, Mu = 30, Mr = Mrr = 60, d = 12 and ConvDX = 1. Ratio 1
            ' = 0.2 + 0.5 = 0.7, and the d/6 term is 12 x 20 / 6 = 40, so ratio 2 = max(-10/60, 0)
            ' = 0 and MCAP2 = 100.
            STR_CHECK2 = Math.Max(((Math.Abs(Mu)) - (((d * MyI.ConvDX) * Math.Abs(Pu)) / (6.0))) / Mrr, 0.0)
            MyXML.Add_SimpleEqual("rat", "2", "(|Mu| - |Pu| d/6)/Mr = " & Math.Round(STR_CHECK2, 3), " Eq. 8.10.1-2")
            Dim MCAP2 As Double = Mrr + (((d * MyI.ConvDX)) * Math.Abs(Pu)) / (6.0)
            MyXML.Add_SimpleEqual("M", "cap.2", "Mrr + d |Pu|/6 = " & Math.Round(MCAP2, MyI.RoundM), MyI.UnitM)

            AASHTO_STR_CHECK_TENSION = Math.Max(STR_CHECK1, STR_CHECK2)
            MyXML.Add_TwoParameterMaxComma("rat", "max", "rat", "1", "rat", "2", Math.Round(AASHTO_STR_CHECK_TENSION, 3), " critical stress check")
            '*******************************************************************************************
            Mcap = MCAP1
            ' The comparison is strict, so a tie keeps MCAP1. In the example ratio 1 governs,
            ' giving Mcap = (1 - 0.2) x 60 = 48. Either capacity is clamped at zero.
            If STR_CHECK2 > STR_CHECK1 Then
                Mcap = MCAP2
                Mcap = Math.Max(Mcap, 0.0)
                MyXML.Add_SimpleEqual("M", "cap", Math.Round(Mcap, MyI.RoundM), MyI.UnitM & " from Eq. 8.10.1-2")
            Else
                Mcap = Math.Max(Mcap, 0.0)
                MyXML.Add_SimpleEqual("M", "cap", Math.Round(Mcap, MyI.RoundM), MyI.UnitM & " from Eq. 8.10.1-2")
            End If
            '********************************************************************************************
        End Function


        ''' <summary>
        ''' Round-pile compression interaction: the squared axial ratio plus the moment over its
        ''' amplified resistance, where 1 - Pu/(Fce A ConvFY) shrinks Mr as Pu nears the buckling
        ''' load. Mcap is the moment that would bring the ratio to 1 at the current Pu. Example: Pu
        ''' = 20, Pr = 100, Mu = 30, Mr = 60 and Fce A ConvFY = 200 give 0.04 + 30/54, about 0.596,
        ''' and Mcap = 0.96 x 54, about 51.8.
        ''' </summary>
        Public Function AASHTO_STR_CHECK_COMP(ByRef Pu As Double, ByRef Mu As Double, ByRef Pr As Double, ByRef Mr As Double, ByRef Fce As Double, ByRef Asection As Double, ByRef MyI As ProjectInformation, ByRef Mcap As Double, ByRef MyXML As MyXML_Result) As Double
            'AASHTO_LRFD 8.10.21
            Dim STR_CHECK As Double = ((Pu / Pr) ^ 2) + (Mu / (Mr * (1 - Pu / (Fce * Asection * MyI.ConvFY))))
            MyXML.Add_SimpleEqual("rat", , "(Pu/Pr)^2 + Mu/[Mr (1 - Pu /(Fce Asection))]=" & Math.Round(STR_CHECK, 3), " EQ. 8.10.2-1")

            '********************************************************************************************
            Mcap = (1 - (Pu / Pr) ^ 2) * (Mr * (1 - Pu / (Fce * Asection * MyI.ConvFY)))
            ' The clamp stops Mcap going negative when the axial term alone exceeds 1.
            Mcap = Math.Max(Mcap, 0.0)
            '********************************************************************************************
            Return STR_CHECK
        End Function

        ''' <summary>
        ''' Biaxial compression interaction for rectangular sections. The y term is reduced further
        ''' by (Mux/MrxBE)^2, which ties it to lateral buckling under the x moment. McapX and McapY
        ''' each give the moment on one axis that brings the ratio to 1 with the other axis load
        ''' held, and neither capacity expression includes that coupling term.
        ''' </summary>
        Public Function AASHTO_STR_CHECK_COMP_RECT(ByRef Pu As Double, ByRef MuX As Double, ByRef MuY As Double, ByRef Pr As Double, ByRef MrX As Double, ByRef MrY As Double, ByRef FceX As Double, ByRef Asection As Double, ByRef FceY As Double, ByRef MyI As ProjectInformation, ByRef McapX As Double, ByRef McapY As Double, ByRef MrxBE As Double, ByRef MyXML As MyXML_Result) As Double
            'AASHTO_LRFD 8.10.22
            Dim STR_CHECK As Double
            ' Example: Pu = 20, Pr = 100, MuX = 30, MrX = 60, MuY = 5, MrY = 20, both Fce A ConvFY
            ' = 200 and MrxBE = 60 give 0.04 + 30/54 + 5/(20 x (0.9 - 0.25)) = 0.04 + 0.556 +
            ' 0.385, about 0.98.
            STR_CHECK = (Pu / Pr) ^ 2 + Math.Abs(MuX) / (MrX * (1 - Pu / (FceX * Asection * MyI.ConvFY))) + Math.Abs(MuY) / (MrY * (1 - Pu / (FceY * Asection * MyI.ConvFY) - (Math.Abs(MuX) / MrxBE) ^ 2))
            MyXML.Add_SimpleEqual("rat", , "(Pu/Pr)^ 2 + Mux/(Mrx (1 - Pu/(Fcex Asection))) + Muy / (Mry (1 - Pu / (Fcey * Asection) - (Mux/MrxBE)^ 2)) = " & Math.Round(STR_CHECK, 3), " from equation 8.10.2-1")


            '********************************************************************************************
            McapX = (1 - (Pu / Pr) ^ 2 - (MuY) / (MrY * (1 - Pu / (FceY * Asection * MyI.ConvFY)))) * (MrX * (1 - Pu / (FceX * Asection * MyI.ConvFY)))
            ' Clamped at zero like the other capacities; MuY is already nonnegative from Analyze,
            ' so it needs no Abs here.
            McapX = Math.Max(McapX, 0.0)
            MyXML.Add_SimpleEqual("M", "cap.x", "(1 - (Pu/Pr)^2 - |Muy|/(Mry (1 - Pu/(Fce.y Asection)))) (Mrx (1 - Pu/(Fcex  Asection))) = " & Math.Round(McapX, MyI.RoundM), MyI.UnitM)
            '********************************************************************************************
            McapY = (1 - (Pu / Pr) ^ 2 - Math.Abs(MuX) / (MrX * (1 - Pu / (FceX * Asection * MyI.ConvFY)))) * (MrY * (1 - Pu / (FceY * Asection * MyI.ConvFY)))
            McapY = Math.Max(McapY, 0.0)
            MyXML.Add_SimpleEqual("M", "cap.y", "(1 - (Pu/Pr)^2 - |Mux|/(Mrx (1 - Pu/(Fce.x Asection)))) (Mry (1 - Pu/(Fcey  Asection))) = " & Math.Round(McapY, MyI.RoundM), MyI.UnitM)
            '********************************************************************************************

            Return STR_CHECK
        End Function

        ''' <summary>
        ''' Biaxial tension interaction. Ratio 1 sums the axial ratio and both moment ratios. Ratio
        ''' 2 adapts the single-axis offset term by splitting the d/6 and b/6 eccentricities by the
        ''' moment direction theta. Whichever ratio governs decides which pair of capacities goes
        ''' into McapX and McapY.
        ''' </summary>
        Public Function AASHTO_STR_CHECK_TENSION_RECT(ByRef d As Double, ByRef b As Double, ByRef Pu As Double, ByRef MuX As Double, ByRef MuY As Double, ByRef Pr As Double, ByRef MrX As Double, ByRef MrrX As Double, ByRef MrY As Double, ByRef MrrY As Double, ByRef MyI As ProjectInformation, ByRef McapX As Double, ByRef McapY As Double, ByRef MyXML As MyXML_Result) As Double
            Dim Theta As Double
            ' Theta stays 0 when there is no y moment, so cos = 1 and sin = 0 and only the d term
            ' acts in ratio 2.
            If MuY <> 0 Then Theta = FindAnglefromX(MuX, MuY, 0.0, 0.0)
            MyXML.Add_SimpleText("Examine stress checks for tension loading")
            MyXML.Add_SimpleEqual(GREEK_THETA, "loading", Math.Round(DEG(Theta), 2), " deg moment direction from x axis")
            Dim STR_CHECK1 As Double = (Math.Abs(Pu) / Pr) + (Math.Abs(MuX) / MrX) + (Math.Abs(MuY) / MrY)
            ' The report rounds ratio 1 to one decimal, while the returned value is unrounded.
            MyXML.Add_ThreeFractionsAddSubtract("rat", "1", "", 1, "P", "u", "", "P", "r", "", "+", 1, "M", "ux", "", "M", "rx", "", "+", 1, "M", "uy", "", "M", "ry", "", Math.Round(STR_CHECK1, 1), " AASHTO EQ. 8.10.1-1")

            ' Each capacity is what remains of one axis resistance after the axial load and the
            ' other axis moment take their share. Example: |Pu|/Pr = 0.2, |MuY|/MrY = 0.3 and MrX
            ' = 60 give MCap01 = 0.5 x 60 = 30.
            Dim MCap01 As Double = (1 - (Math.Abs(Pu) / Pr) - (Math.Abs(MuY) / MrY)) * MrX
            Dim MCap02 As Double = (1 - (Math.Abs(Pu) / Pr) - (Math.Abs(MuX) / MrX)) * MrY
            MyXML.Add_SimpleEqual("M", "cap1.x", "(1 - |Pu|/Pr - |Muy|/Mry) Mrx = " & Math.Round(MCap01, MyI.RoundM), MyI.UnitM)
            MyXML.Add_SimpleEqual("M", "cap1.y", "(1 - |Pu|/Pr - |Mux|/Mrx) Mry = " & Math.Round(MCap02, MyI.RoundM), MyI.UnitM)

            MyXML.Add_SimpleText("Equation 8.10.1-2 adapted for biaxial bending")
            ' Unlike the round-pile version, ratio 2 is not floored at zero here; a negative value
            ' simply loses the Max against ratio 1.
            Dim STR_CHECK2 As Double = (Math.Abs(MuX) / MrrX) + (Math.Abs(MuY) / MrrY) - (((Math.Abs(Pu) * MyI.ConvDX) * ((d * Math.Abs(Math.Cos(Theta))) / (6.0 * MrrX) + (b * Math.Abs(Math.Sin(Theta))) / (6.0 * MrrY))))
            MyXML.Add_SimpleEqual("rat", "2", "|Mux|/Mrrx + |Muy|/Mrry - Pu (d |Cos(" & GREEK_THETA & ")|)/(6 Mrrx) + b (|Sin(" & GREEK_THETA & ")|)/(6 Mrry))=" & Math.Round(STR_CHECK2, 3), " adapted from 8.10.1-2")
            ' These lines use Pu with its sign. This function is reached only for negative P, so
            ' the eccentricity term is added to 1 and raises MCap03 and MCap04.
            Dim MCap03 As Double = (MrrX) * (1 - (Math.Abs(MuY) / MrrY) - ((Pu * MyI.ConvDX) * ((d * Math.Abs(Math.Cos(Theta))) / (6.0 * MrrX) + (b * Math.Abs(Math.Sin(Theta))) / (6.0 * MrrY))))
            Dim MCap04 As Double = (MrrY) * (1 - (Math.Abs(MuX) / MrrX) - ((Pu * MyI.ConvDX) * ((d * Math.Abs(Math.Cos(Theta))) / (6.0 * MrrX) + (b * Math.Abs(Math.Sin(Theta))) / (6.0 * MrrY))))
            MyXML.Add_SimpleEqual("M", "cap2.x", "Mrrx (1 - |Muy|/Mrry - Pu (d |Cos(" & GREEK_THETA & ")|)/(6 Mrrx) + b |(Sin(" & GREEK_THETA & ")|)/(6 Mrry)) " & Math.Round(MCap03, MyI.RoundM), MyI.UnitM)
            MyXML.Add_SimpleEqual("M", "cap2.y", "Mrry (1 - |Mux|/Mrrx - Pu (d |Cos(" & GREEK_THETA & ")|)/(6 Mrrx) + b |(Sin(" & GREEK_THETA & ")|)/(6 Mrry)) " & Math.Round(MCap04, MyI.RoundM), MyI.UnitM)

            AASHTO_STR_CHECK_TENSION_RECT = Math.Max(STR_CHECK1, STR_CHECK2)
            MyXML.Add_TwoParameterMaxComma("rat", , "rat", "1", "rat", "2", Math.Round(AASHTO_STR_CHECK_TENSION_RECT, 3), " max stress check")
            '*******************************************************************************************
            McapX = MCap01
            McapY = MCap02
            ' The comparison is strict, so a tie keeps the ratio 1 capacities; whichever pair is
            ' kept is clamped at zero.
            If STR_CHECK2 > STR_CHECK1 Then
                McapX = MCap03
                McapY = MCap04
                McapX = Math.Max(McapX, 0.0)
                McapY = Math.Max(McapY, 0.0)
                MyXML.Add_SimpleText("Stress check 2 governs, moment capacity set from second check:")
                MyXML.Add_SimpleEqual("M", "cap.x", "Mcap.x2 = " & Math.Round(McapX, MyI.RoundM), MyI.UnitM)
                MyXML.Add_SimpleEqual("M", "cap.y", "Mcap.y2 = " & Math.Round(McapY, MyI.RoundM), MyI.UnitM)
            Else
                McapX = Math.Max(McapX, 0.0)
                McapY = Math.Max(McapY, 0.0)
                MyXML.Add_SimpleText("Stress check 1 governs, moment capacity set from first check:")
                MyXML.Add_SimpleEqual("M", "cap.x", "Mcap.x1 = " & Math.Round(McapX, MyI.RoundM), MyI.UnitM)
                MyXML.Add_SimpleEqual("M", "cap.y", "Mcap.y1 = " & Math.Round(McapY, MyI.RoundM), MyI.UnitM)
            End If
            '********************************************************************************************
        End Function


        ''' <summary>
        ''' Flexural size factor. Lengths are converted to inches first for non-English unit
        ''' systems, because every limit below is in inches. Southern pine kinds get 1.0 or 0.9 by
        ''' the 12-inch rule. Other wood depends on the loaded face: wide-face loading uses a fixed
        ''' value per grade, and narrow-face loading depends on depth alone.
        ''' </summary>
        Public Function Cf_SizeEffectFactorFbo(ByRef d As Double, ByRef b As Double, GradeType As Integer, ByRef WideFaceLoading As Boolean, ByRef Fbo As Double, ByRef MyI As ProjectInformation, ByRef WoodType As Integer, ByRef MyXML As MyXML_Result) As Double
            'FLEXURE
            'plywood uses Rb, but not size factor

            Dim Iventor As New UnitConversion
            Dim Dsection As Double = d
            Dim Bsection As Double = b
            MyXML.Add_SimpleText("Calculate size effect factor for flexure per AASHTO section 8.4.4.4:")
            ' UnitSystem values above 1 are converted with the factor DetermineUnitConvertor
            ' returns for system 1; values 0 and 1 are used unchanged.
            If MyI.UnitSystem > 1 Then 'metric input set to english for this calc
                Iventor = DetermineUnitConvertor(MyI.UnitSystem, 1)
                Dsection *= Iventor.Dx
                Bsection *= Iventor.Dx
            End If

            MyXML.Add_SimpleEqual("d", "", Math.Round(d, 3), " inches")
            MyXML.Add_SimpleEqual("b", "", Math.Round(b, 3), " inches")

            Select Case WoodType
                Case Is = WoodType_SouthernPine, WoodType_MixedSouthernPine
                    MyXML.Add_SimpleText("Mixed southern pine or southern pine timber.")

                    ' Both dimensions must be under 12 inches to get 1.0; a 12 x 4 section already
                    ' gets 0.9.
                    If Dsection < 12.0 And Bsection < 12.0 Then
                        MyXML.Add_SimpleEqual("C", "fb", "1", " both d and b smaller than 12 inches")
                        Return 1.0
                    Else
                        MyXML.Add_SimpleEqual("C", "fb", "0.9", " one dimension 12 inches or greater")
                        Return 0.9
                    End If
            End Select
            '***************************************************************************************
            Dim Cf As Double = 1.0

            If WideFaceLoading = True Then
                MyXML.Add_SimpleText("Timber other than mixed southern pine or southern pine for wideface loading:")
                ' Grades outside 0 to 2 keep the starting 1.0.
                Select Case GradeType
                    Case Is = 0
                        Cf = 0.86
                        MyXML.Add_SimpleEqual("C", "fb", Math.Round(Cf, 3), " select structural timber")
                    Case Is = 1
                        Cf = 0.74
                        MyXML.Add_SimpleEqual("C", "fb", Math.Round(Cf, 3), " Grade No.1 timber")
                    Case Is = 2
                        Cf = 1.0
                        MyXML.Add_SimpleEqual("C", "fb", Math.Round(Cf, 3), " Grade No.2 timber")
                End Select
            Else
                MyXML.Add_SimpleText("Timber other than mixed southern pine or southern pine for narrow face loading:")
                If Dsection > 12.0 Then 'MEMBER SIZE FACTOR IS ONLY DEPENDENT ON WIDE DIMENSION
                    ' Example: d = 16 inches gives 0.75^(1/9), about 0.969, while a depth of 12 or
                    ' less keeps 1.0.
                    Cf = (12.0 / Dsection) ^ (1 / 9) 'all grades, regardless of bending loading same formula
                    MyXML.Add_TwoParameterFractionExtended("C", "fb", "12 inches", "", "1/9", "d", "inches", "1/9", CStr(Math.Round(Cf, 3)), " d greater than 12 inches")
                Else
                    MyXML.Add_SimpleEqual("C", "fb", "1", "  12 inches or smaller")
                End If
            End If

            Return Cf
        End Function

        ''' <summary>
        ''' Compression size factor, with the same unit conversion and southern pine rule as the
        ''' flexural one. Other wood gets fixed values for grades 0 and 1, and grade 2 uses three
        ''' bands on the larger dimension. Example: a 10 x 10 grade 2 section gets 1.0 and a 6 x 8
        ''' gets 1.05.
        ''' </summary>
        Public Function Cf_SizeEffectFactorFco(ByRef d As Double, ByRef b As Double, GradeType As Integer, ByRef WideFaceLoading As Boolean, ByRef Fbo As Double, ByRef MyI As ProjectInformation, ByRef WoodType As Integer, ByRef MyXML As MyXML_Result) As Double
            'COMPRESSION PER AASHTO 8.4.4.4
            Dim Iventor As New UnitConversion
            Dim Dsection As Double = d
            Dim Bsection As Double = b
            MyXML.Add_SimpleText("Calculate size effect factor for compression per AASHTO section 8.4.4.4:")
            If MyI.UnitSystem > 1 Then 'metric input set to english for this calc
                Iventor = DetermineUnitConvertor(MyI.UnitSystem, 1)
                Dsection *= Iventor.Dx
                Bsection *= Iventor.Dx
            End If
            MyXML.Add_SimpleEqual("d", "", Math.Round(d, 3), " inches")
            MyXML.Add_SimpleEqual("b", "", Math.Round(b, 3), " inches")

            Select Case WoodType
                Case Is = WoodType_SouthernPine, WoodType_MixedSouthernPine
                    MyXML.Add_SimpleText("Mixed southern pine or southern pine timber.")

                    If Dsection < 12.0 And Bsection < 12.0 Then
                        MyXML.Add_SimpleEqual("C", "fc", "1", " both d and b smaller than 12 inches")
                        Return 1.0
                    Else
                        MyXML.Add_SimpleEqual("C", "fc", "0.9", " one dimension 12 inches or greater")
                        Return 0.9
                    End If
            End Select
            '***************************************************************************************
            Dim Cf As Double = 1.0
            MyXML.Add_SimpleText("Timber other than mixed southern pine or southern pine:")
            Select Case GradeType
                Case Is = 0
                    Cf = 1.1
                    MyXML.Add_SimpleEqual("C", "fc", "1.1", " for select structural timber")
                    Return Cf
                Case Is = 1
                    Cf = 1.1 'Scheduled A.
                    MyXML.Add_SimpleEqual("C", "fc", "1.1", " for Grade 1 timber")
                    Return Cf
                Case Is = 2
                    ' Bands: up to 8 inches gives 1.05, over 8 up to 12 inches gives 1.0, and
                    ' above 12 inches gives 0.9. Grades outside 0 to 2 return 1.0.
                    Dim MaxSectionDimForNo2 As Double = Math.Max(Dsection, Bsection)
                    If MaxSectionDimForNo2 <= 8.0 Then
                        Cf = 1.05
                        MyXML.Add_SimpleEqual("C", "fc", "1.05", " for Grade 2 timber with max dimension 8 inches")
                    ElseIf MaxSectionDimForNo2 > 8 And MaxSectionDimForNo2 <= 12.0 Then
                        Cf = 1.0
                        MyXML.Add_SimpleEqual("C", "fc", "1.00", " for Grade 2 timber between 8 and 12 inches")
                    Else
                        Cf = 0.9
                        MyXML.Add_SimpleEqual("C", "fc", "0.9", " for Grade 2 timber larger than 12 inches")

                    End If
            End Select

            Return Cf
        End Function


        ''' <summary>
        ''' Tension size factor with the same structure: grade 0 gets 1.4, grade 1 gets 1.3, and
        ''' grade 2 uses four bands on the larger dimension. Example: a 10 x 6 grade 2 section gives
        ''' 1.1 and a 14 x 6 gives 0.9.
        ''' </summary>
        Public Function Cf_SizeEffectFactorFto(ByRef d As Double, ByRef b As Double, GradeType As Integer, ByRef WideFaceLoading As Boolean, ByRef Fbo As Double, ByRef MyI As ProjectInformation, ByRef WoodType As Integer, ByRef MyXML As MyXML_Result) As Double
            'TENSION PER AASHTO 8.4.4.4
            Dim Iventor As New UnitConversion
            Dim Dsection As Double = d
            Dim Bsection As Double = b
            MyXML.Add_SimpleText("Calculate size effect factor for tension per AASHTO section 8.4.4.4-1:")
            If MyI.UnitSystem > 1 Then 'metric input set to english for this calc
                Iventor = DetermineUnitConvertor(MyI.UnitSystem, 1)
                Dsection *= Iventor.Dx
                Bsection *= Iventor.Dx
            End If
            MyXML.Add_SimpleEqual("d", "", Math.Round(d, 3), " inches")
            MyXML.Add_SimpleEqual("b", "", Math.Round(b, 3), " inches")

            Select Case WoodType
                Case Is = WoodType_SouthernPine, WoodType_MixedSouthernPine
                    MyXML.Add_SimpleText("Mixed southern pine or southern pine timber.")
                    If Dsection < 12.0 And Bsection < 12.0 Then
                        MyXML.Add_SimpleEqual("C", "ft", "1", " both d and b smaller than 12 inches")
                        Return 1.0
                    Else
                        MyXML.Add_SimpleEqual("C", "ft", "0.9", " one dimension 12 inches or greater")
                        Return 0.9
                    End If
            End Select
            '***************************************************************************************
            Dim Cf As Double = 1.0
            MyXML.Add_SimpleText("Timber other than mixed southern pine or southern pine:")
            Select Case GradeType
                Case Is = 0
                    Cf = 1.4 'scheduled A
                    MyXML.Add_SimpleEqual("C", "ft", "1.4", " for select structural timber")
                Case Is = 1
                    Cf = 1.3 'Scheduled A.
                    MyXML.Add_SimpleEqual("C", "ft", "1.3", " for Grade 1 timber")
                Case Is = 2
                    ' Bands: up to 8 inches gives 1.2, up to 10 gives 1.1, up to 12 gives 1.0, and
                    ' anything larger gives 0.9.
                    Dim MaxSectionDimForNo2Tension As Double = Math.Max(Dsection, Bsection)
                    If MaxSectionDimForNo2Tension <= 8.0 Then
                        Cf = 1.2
                        MyXML.Add_SimpleEqual("C", "ft", "1.2", " for Grade 2 timber with max dimension 8 inches")
                    ElseIf MaxSectionDimForNo2Tension > 8 And MaxSectionDimForNo2Tension <= 10.0 Then
                        Cf = 1.1
                        MyXML.Add_SimpleEqual("C", "ft", "1.1", " for Grade 2 timber with max dim. between 8 and 10 inches")
                    ElseIf MaxSectionDimForNo2Tension > 10 And MaxSectionDimForNo2Tension <= 12.0 Then
                        Cf = 1.0
                        MyXML.Add_SimpleEqual("C", "ft", "1.0", " for Grade 2 timber with max dim. between 10 and 12 inches")
                    Else
                        Cf = 0.9
                        MyXML.Add_SimpleEqual("C", "ft", "0.9", " for Grade 2 timber larger than 12 inches")
                    End If
            End Select
            Return Cf
            '**************************************************************************************
        End Function

        ''' <summary>
        ''' Wet-service factor for bending. It is 1.0 when the nominal stress Fbo Cf, converted with
        ''' the fc factor for non-English units, is 1.15 or less. Otherwise it is 0.85 for depths of
        ''' 4 inches or less and 1.0 for deeper members. Example: Fbo Cf = 1.4 and d = 3.5 give
        ''' 0.85.
        ''' </summary>
        Public Function Cm_WetServiceFactorFbo(ByRef d As Double, ByRef Fbo As Double, ByRef Cf As Double, ByRef MyI As ProjectInformation) As Double
            'FOR PLYWOOD THIS WET FACTOR OF SAFETY is always 1.0
            Dim Cm As Double = 1.0
            Dim Dsection As Double = d
            Dim FboNominal As Double = Fbo * Cf
            If MyI.UnitSystem > 1 Then 'metric input set to english for this calc
                Dim Iventor As UnitConversion
                Iventor = DetermineUnitConvertor(MyI.UnitSystem, 1)
                Dsection *= Iventor.Dx
                FboNominal *= Iventor.fc
            End If
            If FboNominal <= 1.15 Then Return 1.0
            If Dsection <= 4.0 Then
                Return 0.85
            Else
                Return 1.0
            End If
            '***************************************************************************************
        End Function


        ''' <summary>
        ''' Same rule and thresholds as Cm_WetServiceFactorFbo, so both names return the same value
        ''' for the same input.
        ''' </summary>
        Public Function AASHTO_Cm_WetServiceFactorFbo(ByRef d As Double, ByRef Fbo As Double, ByRef Cf As Double, ByRef MyI As ProjectInformation) As Double
            'FOR PLYWOOD THIS WET FACTOR OF SAFETY is always 1.0
            Dim Cm As Double = 1.0
            Dim Dsection As Double = d
            Dim FboNominal As Double = Fbo * Cf
            If MyI.UnitSystem > 1 Then 'metric input set to english for this calc
                Dim Iventor As UnitConversion
                Iventor = DetermineUnitConvertor(MyI.UnitSystem, 1)
                Dsection *= Iventor.Dx
                FboNominal *= Iventor.fc
            End If
            If FboNominal <= 1.15 Then Return 1.0
            If Dsection <= 4.0 Then
                Return 0.85
            Else
                Return 1.0
            End If
            '***************************************************************************************
        End Function
        ''' <summary>
        ''' Wet-service factor for compression, with a 0.75 threshold on Fco Cf. Depths over 4
        ''' inches get 0.91 in either case; at 4 inches or less the result is 1.0 at or below the
        ''' threshold and 0.8 above it.
        ''' </summary>
        Public Function AASHTO_Cm_WetServiceFactorFco(ByRef d As Double, ByRef Fco As Double, ByRef Cf As Double, ByRef MyI As ProjectInformation) As Double
            'FOR PLYWOOD THIS WET FACTOR OF SAFETY is always 1.0
            Dim Cm As Double = 1.0
            Dim Dsection As Double = d
            Dim FcoNominal As Double = Fco * Cf
            If MyI.UnitSystem > 1 Then 'metric input set to english for this calc
                Dim Iventor As UnitConversion
                Iventor = DetermineUnitConvertor(MyI.UnitSystem, 1)
                Dsection *= Iventor.Dx
                FcoNominal *= Iventor.fc
            End If
            If FcoNominal <= 0.75 Then
                If Dsection <= 4.0 Then
                    Return 1.0
                Else
                    Return 0.91
                End If
            Else
                If Dsection <= 4.0 Then
                    Return 0.8
                Else
                    Return 0.91
                End If
            End If

            '***************************************************************************************
        End Function


        ''' <summary>
        ''' Format conversion factor for flexure, 2.5/0.85, about 2.941; Analyze and ReturnFb divide
        ''' the factored Fb by it to get Fbo.
        ''' </summary>
        Public Function Ckf_Flexure(ByRef MyXML As MyXML_Result) As Double
            Dim Ckf As Double = 2.5 / 0.85
            MyXML.Add_FractionSimple("C", "kf.flexure", "2.5", , "0.85", , Math.Round(Ckf, 3), " Per. AASHTO LRFD Sec. 8.5.2.2")
            Return Ckf
        End Function

        ''' <summary>
        ''' Compression counterpart, 2.5/0.9, about 2.778, written to the report alongside the
        ''' flexure factor.
        ''' </summary>
        Public Function Ckf_Comp(ByRef MyXML As MyXML_Result) As Double
            Dim CkfCOMP As Double = 2.5 / 0.9
            MyXML.Add_FractionSimple("C", "kf.comp", "2.5", , "0.9", , Math.Round(CkfCOMP, 3), " Per. AASHTO LRFD Sec. 8.5.2.2")
            Return CkfCOMP
        End Function


        ''' <summary>
        ''' Tries every candidate section in T1 under the same load and effective lengths and
        ''' returns the index of an acceptable one. Dead-load moments are scaled by each candidate's
        ''' weight relative to SEC, so heavier sections carry more self-weight moment. With OptAsk
        ''' the user picks from the sorted passing list; otherwise the passing section with the
        ''' smallest area is returned, and -1 means none passed.
        ''' </summary>
        Public Function Optimize(ByRef T1 As List(Of TimberSection), ByRef SEC As TimberSection, ByRef MyL As BeamLoad, ByRef BC As Beam_Check, ByRef MyI As ProjectInformation, ByRef TC As TimberDesignCode, ByRef FS_LL As Double, ByRef MyDescribe As String, OptAsk As Boolean, IsCompMember As Boolean, IsTempMember As Boolean, ByRef Timber() As StructuralMaterial) As Integer
            Dim CountX As Integer = T1.Count - 1
            ' One result object per candidate, indexed like T1.
            Dim BC1(CountX) As Beam_Check
            '**************************************************************************************************
            'MAKE THE BASELINE WEIGHT
            Dim BaseWEIGHT As Double = SEC.GetWeight(Timber, MyI)
            '**************************************************************************************************
            'SIZE MEMBER ACCORDING TO CURRENTLY SELECT LRFD OR SERVICE LEVEL PROCEDURE
            For J As Integer = 0 To CountX
                Dim L1 As New BeamLoad
                L1 = MyL 'REFRESH THE MYL INFORMATION
                Dim MyXML As New MyXML_Result
                'SCALE FOR PILE WEIGHT
                L1.MxDL *= (T1(J).GetWeight(Timber, MyI) / BaseWEIGHT)
                L1.MyDL *= (T1(J).GetWeight(Timber, MyI) / BaseWEIGHT)
                ' Effective lengths are copied from BC, so every candidate is judged over the same
                ' unbraced lengths; the material comes from Timber through each candidate's own
                ' TimbMatIndex.
                BC1(J).Lx = BC.Lx
                BC1(J).Ly = BC.Ly
                AnalyzePost(T1(J), L1, BC1(J), MyI, Timber(T1(J).TimbMatIndex), TC, IsCompMember, IsTempMember, MyXML)
            Next

            'SCALE ALL THE STRESS CHECKS UP 
            If TC.IsService = False Then
                For J As Integer = 0 To CountX
                    ' For non-service codes each ratio is multiplied by FS_LL before screening.
                    ' For example, with FS_LL = 1.25 a ratio of 0.8 becomes 1.0 and still passes,
                    ' while 0.85 becomes 1.0625 and is dropped.
                    BC1(J).StressCheck *= FS_LL
                Next
            End If

            'SELECT THE LOWEST CAPACITY CANDIDATE
            Dim CountZ As Integer = -1
            Dim SortList() As Integer
            Dim SortListR() As Double
            Dim SortListRNames() As String
            Dim SortedNames() As String
            Dim AminSort As Double
            Dim MinIndx As Integer = -1
            For J As Integer = 0 To CountX
                ' Only ratios above 0 and up to 1 pass, so a ratio of exactly 0 is excluded along
                ' with failures.
                If BC1(J).StressCheck <= 1.0 And BC1(J).StressCheck > 0.0 Then
                    CountZ += 1
                    ReDim Preserve SortList(CountZ)
                    ReDim Preserve SortListR(CountZ)
                    ReDim Preserve SortListRNames(CountZ)
                    If CountZ = 0 Then AminSort = T1(J).A
                    SortList(CountZ) = J
                    SortListR(CountZ) = T1(J).A
                    SortListRNames(CountZ) = T1(J).Name & ", Stress check= " & Math.Round(BC1(J).StressCheck, 3)
                    Try
                        ' Because the test is <=, the later candidate wins among equal areas.
                        ' AminSort starts at the first passing area, so MinIndx ends as the T1
                        ' index of the smallest passing area.
                        If T1(J).A <= AminSort Then
                            AminSort = T1(J).A
                            MinIndx = J
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next
            Dim MySortProperty As Integer
            ' Sorting runs only when at least one candidate passed; SortListRedesignList fills
            ' SortedNames, which the selection form then shows.
            If MinIndx >= 0 Then
                MySortProperty = 10
                SortListRedesignList(SortListR, SortList, SortListRNames, MySortProperty, MyI, SortedNames, False)
            End If
            '************************************************************************************************************************************************
            'SELECT THE ACCEPTABLE SECTIONS
            If OptAsk = True Then
                If MinIndx >= 0 Then
                    Dim MySelectIndex As Integer = 0
                    Dim FrmOptimize As New FRM_OptimizeSlabsSelect(SortList, SortListR, SortedNames, MySelectIndex, MyDescribe)
                    ' The form's MyVAL indexes the sorted list, and SortList maps that position
                    ' back to an index in T1.
                    Return SortList(FrmOptimize.MyVAL)
                Else
                    Dim MyString1 As String = "Optimization failed to find a proper steel section."
                    ' When nothing passes, the message is shown and the method falls through to
                    ' return MinIndx, still -1.
                    MsgBox(MyString1, , "Optimization: Routine failed to find proper reinforcement")
                End If
            End If
            '************************************************************************************************************************************************
            Return MinIndx
        End Function

    End Class

End Module
End Namespace
