' Helpers for steel beam sections: a record of beam check settings, a routine that writes a
' section's properties into a calculation report, a simply supported deflection formula, a grid
' builder for listing sections, and a pair of routines that build and parse pipe designation text.
' The section type decides which dimensions are reported or tabulated: I-shape plates and warping
' constant for types 0 and 3, diameter and wall thickness for type 1. ConstructPipeDesignation
' writes "PP" text in unit system 1 and scaled "CHS" text otherwise. PipeSectionEnter reads those
' prefixes, plus "PM" and "Ø", back into D and tP of a SteelBeam. Report and table values are
' rounded for display only; the structures keep full precision.
Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_SteelBeams


    ''' <summary>
    ''' Groups the settings for one member check, with the fields marked input set by the caller; a
    ''' fresh Beam_Check has every number at 0, every flag False and SteelCode Nothing until filled.
    ''' </summary>
    Public Structure Beam_Check
        Dim S As MOD_Struts.Strut
        Dim AnA As Double 'input
        Dim AnB As Double 'input
        Dim UseAngleA As Boolean 'input
        Dim IncludeWeight As Boolean 'input
        Dim Lx As Double   'input
        Dim Ly As Double  'input
        Dim Lb As Double 'input
        Dim Ltotal As Double 'input
        Dim Cb As Double  'input
        Dim CmX As Double 'input
        Dim CmY As Double 'input
        Dim Kx As Double 'input
        Dim Ky As Double 'input
        Dim StressCheck As Double
        Dim Fa As Double
        Dim Fbx As Double
        Dim Fby As Double
        Dim Pa As Double
        Dim MaX As Double
        Dim MaY As Double
        Dim SteelCode As String  'input
        Dim SteelIndex As Integer 'input
        Dim VcapXX As Double
        Dim VcapYY As Double
        Dim StressCheckV As Double
        Dim TypeAASHTO As Integer  'input
        Dim IsEQK As Boolean
        Dim HasOverstress As Boolean
        Dim Overstress As Double
    End Structure
    ''' <summary>
    ''' Appends a section data block to MyCalc: shape dimensions chosen by S.Type, then area and the
    ''' two-axis properties. Each Add_SimpleEqual call gets a label, a subscript string and a value
    ''' rounded with the project's digit setting for that kind of quantity: RoundDX for lengths,
    ''' RoundSX for moduli, RoundIX for inertias. Nothing in S, MyI or isEU is changed, so ByRef
    ''' here only avoids copying the structures.
    ''' </summary>
    Public Sub InsertBeamDataToCalcs(ByRef MyCalc As MyXML_Result, ByRef S As SteelBeam, ByRef MyI As ProjectInformation, ByRef isEU As Boolean)
        With MyCalc
            .Add_SimpleText("Beam section data:")
            ' Types 0 and 3 report I-shape plate sizes and the warping constant, and type 1
            ' reports diameter and wall thickness. Any other type writes no dimension lines, so
            ' only the common properties below appear.
            Select Case S.Type
                Case 0, 3
                    .Add_SimpleEqual("Section depth D", "", Math.Round(S.D, MyI.RoundDX), MyI.UnitD)
                    .Add_SimpleEqual("Section flange b", "f", Math.Round(S.bf, MyI.RoundDX), MyI.UnitD)
                    .Add_SimpleEqual("Web thickness t", "w", Math.Round(S.tw, MyI.RoundDX), MyI.UnitD)
                    .Add_SimpleEqual("Flange thickness t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD)
                    .Add_SimpleEqual("Flange to web distance k", "", Math.Round(S.k, MyI.RoundDX), MyI.UnitD)
                    ' Cw's unit label is the length unit with 6 appended, the same form as the Cw
                    ' header in GenerateSteelBeamTable.
                    .Add_SimpleEqual("Warping constant C", "w", Math.Round(S.Cw, MyI.RoundDX), MyI.UnitD & "6")
                Case 1
                    .Add_SimpleEqual("Diameter D", "", Math.Round(S.D, MyI.RoundDX), MyI.UnitD)
                    .Add_SimpleEqual("Pipe thickness t", "p", Math.Round(S.tP, MyI.RoundDX), MyI.UnitD)
                Case Else
            End Select
            .Add_SimpleEqual("Section area A", "st", Math.Round(S.A, MyI.RoundDX), MyI.UnitA)
            ' isEU only changes labels and subscripts (W with el.y and pl.y, y and z axes, instead
            ' of S, Z, xx and yy); both branches print the same fields.
            If isEU Then
                .Add_SimpleEqual("Strong axis elastic modulus W", "el.y", Math.Round(S.Sxx, MyI.RoundSX), MyI.UnitSxx)
                .Add_SimpleEqual("Strong axis plastic modulus W", "pl.y", Math.Round(S.Zxx, MyI.RoundSX), MyI.UnitSxx)
                .Add_SimpleEqual("Strong axis moment of inertia I", "yy", Math.Round(S.Ixx, MyI.RoundIX), MyI.UnitI)
                .Add_SimpleEqual("Radius of gyration strong axis r", "y", Math.Round(S.rX, MyI.RoundDX), MyI.UnitD)
                .Add_SimpleEqual("Weak axis elastic modulus W", "el.z", Math.Round(S.Syy, MyI.RoundSX), MyI.UnitSxx)
                .Add_SimpleEqual("Weak axis plastic modulus W", "pl.z", Math.Round(S.Zyy, MyI.RoundSX), MyI.UnitSxx)
                .Add_SimpleEqual("Weak axis moment of inertia I", "zz", Math.Round(S.Iyy, MyI.RoundIX), MyI.UnitI)
                .Add_SimpleEqual("Radius of gyration weak axis r", "z", Math.Round(S.rY, MyI.RoundDX), MyI.UnitD)
                .Add_SimpleEqual("Torsional moment of inertia I", "T", Math.Round(S.J, MyI.RoundSX), MyI.UnitI)
                .Add_SimpleEqual("Torsional radius of gyration r", "T", Math.Round(S.rT, MyI.RoundDX), MyI.UnitD)
            Else
                .Add_SimpleEqual("Strong axis elastic modulus S", "xx", Math.Round(S.Sxx, MyI.RoundSX), MyI.UnitSxx)
                .Add_SimpleEqual("Strong axis plastic modulus Z", "xx", Math.Round(S.Zxx, MyI.RoundSX), MyI.UnitSxx)
                .Add_SimpleEqual("Strong axis moment of inertia I", "xx", Math.Round(S.Ixx, MyI.RoundIX), MyI.UnitI)
                .Add_SimpleEqual("Radius of gyration strong axis r", "xx", Math.Round(S.rX, MyI.RoundDX), MyI.UnitD)
                .Add_SimpleEqual("Weak axis elastic modulus S", "yy", Math.Round(S.Syy, MyI.RoundSX), MyI.UnitSxx)
                .Add_SimpleEqual("Weak axis plastic modulus Z", "yy", Math.Round(S.Zyy, MyI.RoundSX), MyI.UnitSxx)
                .Add_SimpleEqual("Weak axis moment of inertia I", "yy", Math.Round(S.Iyy, MyI.RoundIX), MyI.UnitI)
                .Add_SimpleEqual("Radius of gyration weak axis r", "y", Math.Round(S.rY, MyI.RoundDX), MyI.UnitD)
                .Add_SimpleEqual("Torsional moment of inertia J", "", Math.Round(S.J, MyI.RoundSX), MyI.UnitI)
                .Add_SimpleEqual("Torsional radius of gyration r", "T", Math.Round(S.rT, MyI.RoundDX), MyI.UnitD)
            End If

        End With
    End Sub
    ''' <summary>
    ''' Returns the midspan deflection of a simply supported span under a uniform load and records
    ''' the formula with the rounded value in MyXML. E, L and q are copied to locals before scaling,
    ''' so the caller's ByRef variables keep their values; Ixx is used as passed. With all
    ''' conversion factors 1, q = 1, L = 2, E = 1 and Ixx = 1 give 5·1·16/384 ≈ 0.208. A zero E or
    ''' Ixx divides by zero in Double arithmetic, giving Infinity or NaN rather than an exception.
    ''' </summary>
    Public Function SimpleBeam_Deflection(ByRef Ixx As Double, ByRef E As Double, ByRef L As Double, ByRef q As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
        'DELTA = 5 q L4 / 384 E I
        Dim EI, lenm, qloadkn As Double
        EI = E : lenm = L : qloadkn = q
        ' E is scaled by ConvFY, L by ConvLD and q by the inverse of ConvLD, because q is a load
        ' per unit length; the result is in whatever unit these factors produce.
        EI = EI * MyI.ConvFY
        lenm = lenm * MyI.ConvLD
        qloadkn = qloadkn * (1 / MyI.ConvLD)
        SimpleBeam_Deflection = (5 * qloadkn * lenm ^ 4) / (384 * EI * Ixx)

        With MyXML
            ' Only the reported figure is rounded; the return value keeps full precision.
            .Add_TwoParameterFractionExtended(GREEK_DELTA, "y.center", "5 q L", "", "4", "384 E I", "axis", "", Math.Round(SimpleBeam_Deflection, MyI.RoundDX), MyI.UnitD)
        End With

    End Function
#Region "Steel Beams Database"
    ''' <summary>
    ''' Holds one section: identity and display data, material strengths, geometric properties and
    ''' extra values for composite sections. D is the overall depth, or the outside diameter for a
    ''' pipe, and tP is the pipe wall that PipeSectionEnter fills.
    ''' </summary>
    Public Structure SteelBeam
        Dim DES As String
        Dim Name As String
        Dim Section As String
        Dim Type As Integer '1 = pipe
        Dim IsCustom As Boolean
        Dim IsComposite As Boolean ' steel concrete
        Dim WebIsCompact As Integer 'above compact,0 = compact, 1 = non-compact, 2 = slender
        Dim WebIsCompactB As Integer 'next to compact,0 = compact, 1 = non-compact, 2 = slender
        Dim FlangeIsCompact As Integer
        Dim FlangeIsCompactB As Integer
        Dim MyColor As System.Drawing.Color
        Dim Rotation As Double
        Dim IsFlat As Boolean
        '<important parameters
        '<steel material
        Dim E As Double  'in N/mm2
        '<sect props
        Dim Ixx As Double
        Dim Iyy As Double
        Dim Sxx As Double
        Dim Syy As Double
        Dim A As Double
        Dim D As Double
        Dim tP As Double ' pipe thickness
        Dim bf As Double
        Dim tf As Double
        Dim tw As Double
        Dim T As Double
        Dim k As Double
        Dim Fy As Double    'of material
        Dim Fall As Double
        Dim Fmax As Double    'in N/mm2 for buckling checks, check design stresses!
        '<secondary parameters
        Dim rX As Double
        Dim rY As Double
        Dim rT As Double
        Dim J As Double
        '<properties
        '<tertiary parameters
        Dim W As Double
        Dim Cw As Double
        Dim Zxx As Double
        Dim Zyy As Double
        Dim Standard As Integer '1 = AASHO rolled shape
        Dim IsWelded As Boolean
        Dim IsColdFormed As Boolean 'cold formed section
        '<parameters for composite beam
        Dim Isr_xx As Double
        Dim Isr_yy As Double
        Dim Ic_xx As Double
        Dim Ic_yy As Double
        Dim Asr As Double
        Dim Ac As Double
        Dim fc As Double
        Dim Ec As Double
        Dim Mpls_xx As Double
        Dim Mpls_yy As Double
        Dim Mel_xx As Double
        Dim Mel_yy As Double
        Dim Erebar As Double
        Dim FyRebar As Double
        Dim IsEncased As Boolean
    End Structure
    ''' <summary>
    ''' Fills a string grid indexed Data(column, row): row 0 holds headers, row 1 the unit labels
    ''' from MyI, and beam d goes to row d + 2. Cols receives the 18 column widths in the same
    ''' column order. myDescribe is read at index d for non-pipe rows, so it needs an entry for each
    ''' such beam. An empty BM gives Nd = -1, a grid with only the two heading rows, and no loop
    ''' passes.
    ''' </summary>
    Public Sub GenerateSteelBeamTable(ByRef Data(,) As String, ByRef Cols() As Integer, ByRef BM As List(Of SteelBeam), ByRef myDescribe As List(Of String), ByRef MyI As ProjectInformation)
        ReDim Cols(17)
        Dim Nd As Integer = BM.Count - 1
        Cols(0) = 60
        Cols(1) = 80
        Cols(2) = 35
        Cols(3) = 35
        Cols(4) = 30
        Cols(5) = 30
        Cols(6) = 30
        Cols(7) = 30
        Cols(8) = 30
        Cols(9) = 35
        Cols(10) = 30
        Cols(11) = 30
        Cols(12) = 30
        Cols(13) = 30
        Cols(14) = 25
        Cols(15) = 25
        Cols(16) = 35
        Cols(17) = 25

        ' Rows 0 to Nd + 2 make BM.Count + 2 rows; 5 beams give rows 0 to 6.
        ReDim Data(17, Nd + 2)

        Data(0, 0) = "Descript."
        Data(1, 0) = "Section"
        Data(2, 0) = "W"
        Data(3, 0) = "A"
        Data(4, 0) = "D"
        Data(5, 0) = "tw tP"
        Data(6, 0) = "bf"
        Data(7, 0) = "tf"
        Data(8, 0) = "K"
        Data(9, 0) = "Ixx"
        Data(10, 0) = "Sxx"
        Data(11, 0) = "rX"
        Data(12, 0) = "Iyy"
        Data(13, 0) = "Syy"
        Data(14, 0) = "rY"
        Data(15, 0) = "rT"
        Data(16, 0) = "Cw"
        Data(17, 0) = "fy"

        '<desc
        Data(0, 1) = ""
        '<sec
        Data(1, 1) = ""
        Data(2, 1) = "(" & MyI.UnitWL & ")"
        Data(3, 1) = "(" & MyI.UnitA & ")"
        Data(4, 1) = "(" & MyI.UnitD & ")"
        Data(5, 1) = "(" & MyI.UnitD & ")"
        Data(6, 1) = "(" & MyI.UnitD & ")"
        Data(7, 1) = "(" & MyI.UnitD & ")"
        Data(8, 1) = "(" & MyI.UnitD & ")"
        Data(9, 1) = "(" & MyI.UnitI & ")"
        Data(10, 1) = "(" & MyI.UnitSxx & ")"
        Data(11, 1) = "(" & MyI.UnitD & ")"
        Data(12, 1) = "(" & MyI.UnitI & ")"
        Data(13, 1) = "(" & MyI.UnitSxx & ")"
        Data(14, 1) = "(" & MyI.UnitD & ")"
        Data(15, 1) = "(" & MyI.UnitD & ")"
        Data(16, 1) = "(" & MyI.UnitD & "6)"
        '<mat
        Data(17, 1) = "(" & MyI.UnitFy & ")"
        Dim r As Integer
        For d As Integer = 0 To Nd
            r = d + 2
            ' Because IsCustom is part of this test, a custom Type 1 section takes this I-shape
            ' branch rather than the pipe branch below.
            If BM(d).Type = 0 Or BM(d).IsCustom Or BM(d).Type = 2 Or BM(d).Type = 3 Then
                Data(0, r) = myDescribe(d)
                '<sec
                Data(1, r) = BM(d).Section
                ' Decimals are fixed per column (1 for W, 2 for A, 3 for plate sizes, 0 for
                ' inertias) whatever unit system MyI uses.
                Data(2, r) = Math.Round(BM(d).W, 1).ToString
                Data(3, r) = Math.Round(BM(d).A, 2).ToString
                Data(4, r) = Math.Round(BM(d).D, 1).ToString
                Data(5, r) = Math.Round(BM(d).tw, 3).ToString
                Data(6, r) = Math.Round(BM(d).bf, 3).ToString
                Data(7, r) = Math.Round(BM(d).tf, 3).ToString
                Data(8, r) = Math.Round(BM(d).k, 3).ToString
                Data(9, r) = Math.Round(BM(d).Ixx, 0).ToString
                Data(10, r) = Math.Round(BM(d).Sxx, 1).ToString
                Data(11, r) = Math.Round(BM(d).rX, 2).ToString
                Data(12, r) = Math.Round(BM(d).Iyy, 0).ToString
                Data(13, r) = Math.Round(BM(d).Syy, 1).ToString
                Data(14, r) = Math.Round(BM(d).rY, 2).ToString
                Data(15, r) = Math.Round(BM(d).rT, 2).ToString
                Data(16, r) = Math.Round(BM(d).Cw, 1).ToString
                Data(17, r) = Math.Round(BM(d).Fy, 1).ToString
            ElseIf BM(d).Type = 1 Then
                '<desc
                Data(0, r) = BM(d).Name
                '<sec
                Data(1, r) = BM(d).Section
                Data(2, r) = Math.Round(BM(d).W, 1).ToString
                Data(3, r) = Math.Round(BM(d).A, 2).ToString
                Data(4, r) = Math.Round(BM(d).D, 1).ToString
                ' Pipes put wall thickness in the shared "tw tP" column and leave the bf, tf, K
                ' and Cw cells blank.
                Data(5, r) = Math.Round(BM(d).tP, 3).ToString
                Data(6, r) = ""
                Data(7, r) = ""
                Data(8, r) = ""
                Data(9, r) = Math.Round(BM(d).Ixx, 0).ToString
                Data(10, r) = Math.Round(BM(d).Sxx, 1).ToString
                Data(11, r) = Math.Round(BM(d).rX, 2).ToString
                Data(12, r) = Math.Round(BM(d).Iyy, 0).ToString
                Data(13, r) = Math.Round(BM(d).Syy, 1).ToString
                Data(14, r) = Math.Round(BM(d).rY, 2).ToString
                Data(15, r) = Math.Round(BM(d).rT, 2).ToString
                Data(16, r) = ""
                Data(17, r) = Math.Round(BM(d).Fy, 1).ToString
            Else
                ' Other types get empty property cells; no description or section name is written
                ' for them.
                For x As Integer = 2 To 17
                    Data(x, r) = ""
                Next x
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds the designation text that PipeSectionEnter parses back. In unit system 1 the inputs
    ''' are written unrounded after "PP", so OD1 = 1000 and TP1 = 12 give "PP1000X12". The &amp;
    ''' operator formats the Doubles with the current culture, the same culture CDbl uses when
    ''' PipeSectionEnter reads them.
    ''' </summary>
    Public Function ConstructPipeDesignation(ByRef MyU As ProjectInformation, ByRef OD1 As Double, ByRef TP1 As Double) As String
        Dim convertdown As UnitConversion
        Dim od2, tp2 As Double
        od2 = OD1
        tp2 = TP1
        If MyU.UnitSystem = 1 Then 'mm
            ConstructPipeDesignation = "PP" & OD1 & "X" & TP1
        Else 'IMp
            ' Both values go through the convertor from the project's unit system to
            ' UnitConvert(1), are multiplied by 10 and are rounded to one decimal;
            ' PipeSectionEnter divides the CHS values by 10 again.
            convertdown = DetermineUnitConvertor(UnitConvert(MyU.UnitSystem - 1), UnitConvert(1))
            od2 = od2 * convertdown.Dx * 10
            tp2 = tp2 * convertdown.Dx * 10
            od2 = Math.Round(od2, 1)
            tp2 = Math.Round(tp2, 1)
            ConstructPipeDesignation = "CHS" & od2 & "X" & tp2
        End If
    End Function
    ''' <summary>
    ''' Reads outside diameter and wall thickness from a designation into SB.D and SB.tP and stores
    ''' the designation in SB.Section. If the prefix is unknown, a number fails CDbl, or the
    ''' thickness exceeds half the diameter, control jumps to SetSection and D and tP keep their
    ''' previous values. A Nothing designation throws at ToUpper.
    ''' </summary>
    Public Sub PipeSectionEnter(ByVal PipeDesignation As String, ByVal FillConcB As Boolean, ByRef SB As SteelBeam, ByRef MyI As ProjectInformation)
        'designation examples:
        'PP1000X12
        'CHS50X3.2
        'PmØ219.1 x 7.1
        Dim NewText, SectionType, Temps2 As String
        Dim Oallb, Othkc As Double
        Dim X1, X2 As Integer
        Dim myREturn As String = vbCrLf

        NewText = PipeDesignation.ToUpper
        ' The appended vbCrLf is the end marker the thickness is read up to, and it guarantees two
        ' characters for the Chars(0) and Chars(1) read below, even for an empty designation.
        NewText = NewText.TrimEnd(CType(" ", Char)) & myREturn
        X2 = NewText.Length
        Temps2 = NewText.Chars(0) & NewText.Chars(1)
        Dim RemA As String
        Dim FlagA As Boolean = False
        Dim HyphenPos As Integer = -1
        HyphenPos = NewText.IndexOf("+")
        If HyphenPos > 0 And HyphenPos < X2 - 4 Then
            RemA = NewText.Substring(HyphenPos + 1)
            Try
                SectionType = NewText.Chars(HyphenPos + 1) & NewText.Chars(HyphenPos + 2)
                FlagA = True
            Catch ex As Exception
                FlagA = False
            End Try
            If StrComp(SectionType, "PM", CompareMethod.Text) = 0 Or StrComp(SectionType, "PP", CompareMethod.Text) = 0 Then
            Else
            End If
        End If
        ' CHS and Ø are matched with StartsWith because the two-letter test only covers PM. X1 is
        ' then the index where the diameter text begins: 2 after PM, 3 after CHS, 1 after Ø.
        If StrComp(Temps2, "PM", CompareMethod.Text) = 0 Or NewText.StartsWith("CHS") Or NewText.StartsWith("Ø") Then 'circular
            'PM = pipes
            X1 = 2
            'PmØ219.1 x 7.1
            If NewText.StartsWith("CHS") Then X1 = 3
            If NewText.StartsWith("Ø") Then X1 = 1
            Temps2 = GetTextToChar(NewText, X1, X2, "X", True)
            Try
                Oallb = CDbl(Temps2)
            Catch ex As Exception
                GoTo SetSection
            End Try
            ' X1 moves past the diameter text and its X separator. For "CHS50X3.2", X1 starts at
            ' 3, the diameter text is "50", and X1 becomes 6, where "3.2" begins.
            X1 = X1 + Temps2.Length + 1
            Temps2 = GetTextToChar(NewText, X1, X2, myREturn, True)
            Try
                Othkc = CDbl(Temps2)
            Catch ex As Exception
                GoTo SetSection
            End Try
            ' A wall thicker than the radius is rejected; 3.2 against 50 / 2 = 25 passes.
            If Othkc > (Oallb / 2) Then GoTo SetSection
            If MyI.UnitSystem = 1 Then 'mm
                ' In unit system 1 both values are divided by 25.4, so 50 and 3.2 become about
                ' 1.969 and 0.126.
                Oallb = Oallb / 25.4 : Othkc = Othkc / 25.4
            Else
                ' Other systems remove the factor 10 and rescale by UnitConvert(1).Dx over the
                ' project's own factor.
                Oallb = (Oallb / 10) * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                Othkc = (Othkc / 10) * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            End If


        ElseIf StrComp(Temps2, "PP", CompareMethod.Text) = 0 Then
            'PP1000X12
            X1 = 2
            ' PP text is read the same way from index 2: "PP1000X12" gives 1000, then X1 = 7 and
            ' 12, which passes the check 12 ≤ 500.
            Temps2 = GetTextToChar(NewText, X1, X2, "X", True)

            Try
                Oallb = CDbl(Temps2)
            Catch ex As Exception
                GoTo SetSection
            End Try
            X1 = X1 + Temps2.Length + 1
            Temps2 = GetTextToChar(NewText, X1, X2, myREturn, True)
            Try
                Othkc = CDbl(Temps2)
            Catch ex As Exception
                GoTo SetSection
            End Try
            If Othkc > (Oallb / 2) Then GoTo SetSection
            ' Unit system 1 keeps PP values as typed; larger systems rescale them by
            ' UnitConvert(0).Dx over the project's factor.
            If MyI.UnitSystem > 1 Then

                Oallb = (Oallb * UnitConvert(0).Dx) / UnitConvert(MyI.UnitSystem - 1).Dx
                Othkc = (Othkc * UnitConvert(0).Dx) / UnitConvert(MyI.UnitSystem - 1).Dx
            Else 'mm
            End If
        Else
            ' Any other prefix leaves D and tP untouched.
            GoTo SetSection
        End If
        ' Reached only when both numbers parsed and passed the thickness check.
        SB.D = Oallb : SB.tP = Othkc

' Every path ends here. Section keeps the designation as passed rather
' than the uppercased text.
SetSection:
        SB.Section = PipeDesignation
    End Sub
#End Region
End Module
End Namespace
