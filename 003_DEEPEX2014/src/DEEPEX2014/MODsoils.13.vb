' Builds fixed parameter sets for armor layers (concrete blocks, tripods, toe-berm rock, rip rap,
' quarried rock, tetrapods or a default mix) on a Soil instance, and writes soils out as XML.
' SetArmorSoilParameters first resets a long list of general fields, then lets the armor code pick
' strength, unit weight, stiffness, void ratio and grading values. From those it derives the earth
' pressure coefficients, KoNC and Go, and finally converts to the project's unit system when that
' system is not the first one. WriteXMLarray writes a count header and hands each list entry to
' WriteToXML, which emits every field as a child element in the order of its calls, followed by
' nested anisotropy, tailings and unsaturated blocks.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MODsoils

    Partial Public Class Soil

        ''' <summary>
        ''' Overwrites most fields of this Soil in place. ArmorType is matched against the local
        ''' codes 1 to 6, and any other value, including 0 or a negative number, falls to the
        ''' default "ARM" set. From MyI only UnitSystem and RoundF are read.
        ''' </summary>
        Public Sub SetArmorSoilParameters(ByRef MyI As MODprojectInfo.ProjectInformation, ArmorType As Integer)
            ' These are ordinary locals, not constants; VB accepts them as Case values, so callers
            ' must pass these integers.
            Dim CBL As Integer = 1
            Dim TRP As Integer = 2
            Dim TROCKS As Integer = 3
            Dim RRP As Integer = 4
            Dim QRK As Integer = 5
            Dim TET As Integer = 6

            ' Every armor type gets the same SoilType of 3.
            SoilType = 3

            ' With yAngle at 0, the FR - yAngle argument used for KaCV and KpCV further down
            ' equals FR, so the constant-volume coefficients come out the same as the peak ones.
            c = 0
            yAngle = 0
            UseInVariation = True
            Color = Drawing.Color.Gray
            Model = 0
            IsDrained = True
            IsUndrained = False
            m = 0.4
            vur = 0.2
            Pref = 2
            Eoed = 300
            Cv = 100
            Ch = 300
            Cc = 0.5
            Cr = 0.05
            e50 = 0
            Bond = 20
            OCR = 1
            Coefh = 0.5
            Coefv = 0.5
            nOCR = 0.5
            UseInVariation = True
            qNK = 15
            nSPT = 0
            qS = -1
            qC = -1
            MinK = 0
            MinSh = 0
            UseParatieResistance = False
            SVeff = -1
            SVtot = -1
            PIindex = -1
            N60 = -1
            nHammer = 65
            PL = -1


            SimpleClayType = 0
            ' Must follow the Bond assignment: with Bond = 20 this gives 20 / 1.5 ≈ 13.33.
            BondNails = Bond / 1.5


            D10 = -1
            D30 = -1
            D60 = -1
            Cu = 4
            Ccc = -1
            gSolids = 2.7 'g/cm3
            LLlimit = -1
            PLlimit = -1

            pPRES_DRY = 0.026
            pPRES_WET = 0.014


            rEur = 3.0
            rKur = 3.0
            UseClaySVEslope = False
            fClaySVEslope = 0
            SuStart = 0
            g70 = 0.0005


            DistributionTypeGlobal = 0 'no distributions

            D50 = 250

            ' Every branch sets Name, Description, FR, gt, gd, Kx, Kz, E, v, eVoid, e0, kReese, f
            ' and D50. Color is only changed in some branches, so CBL keeps the Gray set above.
            Select Case ArmorType
                'armor types from RIPRAP
                Case CBL
                    'concrete block armor
                    Name = "CBL"
                    Description = "Concrete block armor"
                    ' FR is the friction angle in degrees that feeds Rankine_Ka/Kp and KoNC after
                    ' the Select.
                    FR = 50.0#
                    gt = 145
                    gd = 105
                    Kx = 0.7 'armor valye from RIPRAP
                    Kz = 0.7 'armor valye from RIPRAP

                    E = 3750 'MPa (kN/m2)
                    v = 0.25
                    eVoid = 0.35
                    ' For CBL, TRP, RRP, QRK and TET, e0 equals eVoid. TROCKS and the default set
                    ' use e0 = 0.5 with eVoid = 0.45, and only eVoid enters the gd formula during
                    ' unit conversion.
                    e0 = 0.35 'initial void ratio
                    kReese = 40 'coefficient for LFJ computations (see MODreference for more used)
                    f = 25 'default friction angle to underlying sand (degs)
                    D50 = 1500

                Case TRP
                    'tripod armor units
                    Name = "TRP"
                    Description = "Tripod armor units"
                    FR = 65.0#
                    gt = 145
                    gd = 105
                    Kx = 0.9 'armor valye from RIPRAP
                    Kz = 0.9 'armor valye from RIPRAP

                    E = 3000 'MPa (kN/m2)

                    v = 0.3
                    eVoid = 0.53
                    e0 = 0.53 'initial void ratio
                    kReese = 35 'coefficient for LFJ computations (see MODreference for more used)
                    f = 23 'default friction angle to underlying sand (degs)
                    ' TRP and TROCKS share LightGray, so in a drawing they are told apart only by
                    ' Name.
                    Color = Drawing.Color.LightGray

                    'Optimimim armor gradations for min W (max n) are:
                    'W=6.1  when D50=52
                    'W=7.1  when D50=75
                    'W=10.0 when D50=150
                    'W=11.1 when D50=189
                    'W=12.1 for D50=230
                    'W=16.3 for D50=440
                    'W=18.0 for D50=560
                    D50 = 1500

                Case TROCKS
                    'toe berm rock armor
                    Name = "TROCKS"
                    Description = "Toe berm rock armor"
                    ' TROCKS matches the Case Else values except for Name, gt = 115 and gd = 90
                    ' (default 105 and 95) and Color.
                    FR = 60
                    gt = 115
                    gd = 90
                    Kx = 1
                    Kz = 1

                    E = 2500 'MPa (kN/m2)

                    v = 0.35
                    eVoid = 0.45
                    e0 = 0.5 'initial void ratio
                    kReese = 30 'coefficient for LFJ computations (see MODreference for more used)
                    f = 20 'default friction angle to underlying sand (degs)
                    Color = Drawing.Color.LightGray
                    'D50 max for riprap with d50 grading = 750 mm for angular rock
                    D50 = 750

                Case RRP
                    'rip rap

                    Name = "RRP"
                    Description = "Rip rap armor"
                    FR = 45
                    gt = 115
                    gd = 90
                    Kx = 0.4 'armor valye from RIPRAP
                    Kz = 0.4 'armor valye from RIPRAP

                    ' This is the lowest stiffness of the armor sets, and it gives the smallest Go
                    ' below (1750 with v = 0.35).
                    E = 1750 'MPa (kN/m2) modulus of elasticity (E), (where 1 Bar = 0.1 MPa= 100 kN/m2) 200000 bar = 20000 Mpa

                    v = 0.35
                    eVoid = 0.38
                    e0 = 0.38 'initial void ratio
                    kReese = 25 'coefficient for LFJ computations (see MODreference for more used)
                    f = 18 'default friction angle to underlying sand (degs)
                    Color = Drawing.Color.DarkGoldenrod
                    'D50 max for riprap with d50 grading = 554 mm for angular rock
                    '[Min: 30 cm.   max 1071 mm]
                    D50 = 500
                Case QRK
                    'quarried rock
                    Name = "QRK"
                    Description = "Quarried rock armor"
                    FR = 62
                    gt = 110
                    gd = 90
                    Kx = 1 'armor valye from RIPRAP
                    Kz = 1 'armor valye from RIPRAP

                    E = 3000 'MPa (kN/m2) modulus of elasticity (E), (where 1 Bar = 0.1 MPa= 100 kN/m2) 200000 bar = 20000 Mpa

                    v = 0.35
                    eVoid = 0.43
                    e0 = 0.43 'initial void ratio
                    kReese = 35 'coefficient for LFJ computations (see MODreference for more used)
                    f = 22 'default friction angle to underlying sand (degs)
                    Color = Drawing.Color.DarkKhaki
                    'D50 max for riprap with d50 grading = 350 mm for angular rock
                    '[Min: 15 cm. max 535 mm]
                    D50 = 350
                Case TET
                    'tetrapods
                    Name = "TET"
                    Description = "Tetrapod armor units"
                    FR = 70
                    gt = 145
                    gd = 105
                    Kx = 1.2 'armor valye from RIPRAP
                    Kz = 1.2 'armor valye from RIPRAP

                    E = 2800 'MPa (kN/m2)

                    v = 0.25
                    eVoid = 0.63
                    e0 = 0.63 'initial void ratio
                    kReese = 40 'coefficient for LFJ computations (see MODreference for more used)
                    f = 23 'default friction angle to underlying sand (degs)

                    Color = Drawing.Color.SlateGray
                    D50 = 1500

                ' Reached for any ArmorType outside 1 to 6.
                Case Else

                    Name = "ARM"
                    Description = "Default armor"
                    FR = 60
                    gt = 105
                    gd = 95
                    Kx = 1 'assumes a dumped mix of many sizes, D90=500mm, D10=100mm
                    Kz = 1 'assumes a dumped mix of many sizes, D90=500mm, D10=100mm

                    E = 2500 'MPa (kN/m2)

                    v = 0.35
                    eVoid = 0.45
                    e0 = 0.5 'initial void ratio
                    kReese = 30 'coefficient for LFJ computations (see MODreference for more used)
                    f = 20 'default friction angle to underlying sand (degs)

                    Color = Drawing.Color.DarkTurquoise
                    D50 = 750
            End Select


            ' Both the constant-volume and the peak angle take the same FR, so armor layers carry
            ' no difference between them.
            FRcv = FR 'const volume
            FRpeak = FR

            ' The peak coefficients are taken from the per-type FR chosen above. This has to stay
            ' after the Select, or the coefficients would be built from stale FR values.
            KaP = MODsoils.Rankine_Ka(FR)
            KpP = MODsoils.Rankine_Kp(FR)

            KaCV = MODsoils.Rankine_Ka(FR - yAngle)
            KpCV = MODsoils.Rankine_Kp(FR - yAngle)

            ' Kwu takes the per-type f value (18 to 25 degrees), not FR.
            Kwu = f '45 degs to endstate friction angle in degrees.

            ' FR is converted from degrees to radians for Math.Sin. For example, FR = 45 gives 1 -
            ' 0.7071 ≈ 0.293, FR = 60 gives ≈ 0.134 and FR = 70 gives ≈ 0.060.
            KoNC = 1 - Math.Sin(FR * Math.PI / 180)

            'nailed section
            Ks_Nails = f

            ' Equals 2E/(1+v), that is four times E/(2(1+v)). RRP gives 2 × 1750 / 1.35 ≈ 2592.6.
            ' It is computed before the conversion block, from the E value just assigned.
            Go = 4.0 * E / (2 * (1 + v))

            ' For UnitSystem 1 or lower, every value stays as assigned above. Otherwise the
            ' converter maps from UnitConvert(0) to UnitConvert(UnitSystem - 1), so UnitSystem
            ' must be a valid index + 1 into that table.
            If MyI.UnitSystem > 1 Then
                'convert to SI units
                Dim Cout As ModMain.UnitConversion = MOD_UnitConversions.DetermineUnitConvertor(MOD_UnitConversions.UnitConvert(0), MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1))
                ' Applies the converter to the whole soil, so all unit-bearing fields set above
                ' are rescaled together.
                MODsoils.ModifyUnits_Soil(Me, Cout, True)

                ' After the general conversion, gt and gd are replaced outright. Block units (CBL,
                ' TRP, TET) use a base weight of 23, and all others, including the default, use
                ' 18. Both are scaled by the ratio of the g factors of UnitConvert(1) and the
                ' target system.
                If ArmorType = CBL Or ArmorType = TRP Or ArmorType = TET Then
                    'use armor values

                    gt = 23 * MOD_UnitConversions.UnitConvert(1).g / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).g
                    ' Subtracts eVoid/(1+eVoid) × 10 in the same scale. For TET (eVoid 0.63): 0.63
                    ' / 1.63 × 10 ≈ 3.865, so with ratio r, gt = 23r and gd ≈ 19.135r.
                    gd = gt - eVoid / (1 + eVoid) * 10 * MOD_UnitConversions.UnitConvert(1).g / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).g
                Else
                    ' For RRP (eVoid 0.38): 0.38 / 1.38 × 10 ≈ 2.754, so gd ≈ (18 - 2.754)r =
                    ' 15.246r.
                    gt = 18 * MOD_UnitConversions.UnitConvert(1).g / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).g
                    gd = gt - eVoid / (1 + eVoid) * 10 * MOD_UnitConversions.UnitConvert(1).g / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).g
                End If

                ' Only gd is rounded, to RoundF decimals; gt keeps full precision.
                gd = Math.Round(gd, MyI.RoundF)
            End If 'unit conversion
        End Sub

        ''' <summary>
        ''' Writes one GENNAME element tagged ID="array" that holds a header and then one Soil
        ''' element per list entry. The shared NextItemTagCounter is written in the header with the
        ''' count.
        ''' </summary>
        Public Shared Sub WriteXMLarray(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef S As List(Of MODsoils.Soil))
            Dim i As Integer
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "array")
            ' Holds the last index, not the count. A Nothing list gives -1, so the loop below is
            ' skipped and only the header is written; an empty list also gives -1.
            Dim nSoils As Integer = -1
            If S IsNot Nothing Then
                nSoils = S.Count - 1
            End If

            ' For a list of three soils this writes "2", so a reader must add one to get the
            ' count.
            w.WriteElementString("nSoils", nSoils)
            w.WriteElementString("NextItemTagCounter", NextItemTagCounter)

            For i = 0 To nSoils
                ' The blank Soil(False) is stored back into S, so the caller's list is changed and
                ' no Nothing entry is left after writing.
                If S(i) Is Nothing Then S(i) = New MODsoils.Soil(False)
                ' The integer index is passed to a String parameter; Option Strict Off allows the
                ' implicit conversion, so IDs are "0", "1" and so on.
                S(i).WriteToXML(w, i)
            Next i

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Writes a single "Soil" element whose children are this instance's fields. Numbers and
        ''' Booleans go to WriteElementString through implicit string conversion, which Option
        ''' Strict Off allows.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByVal id As String)
            w.WriteStartElement("Soil")
            w.WriteAttributeString("ID", id)

            w.WriteElementString("TAG", TAG)
            w.WriteElementString("Name", Name)
            w.WriteElementString("Description", Description)
            w.WriteElementString("DatabaseID", DatabaseID)
            w.WriteElementString("ProjectID", ProjectID)

            w.WriteElementString("SoilType", SoilType)
            w.WriteElementString("FR", FR)
            w.WriteElementString("FRu", FRu)
            w.WriteElementString("yAngle", yAngle)
            w.WriteElementString("c", c)
            w.WriteElementString("Su", Su)
            w.WriteElementString("gt", gt)
            w.WriteElementString("gd", gd)
            w.WriteElementString("UseInVariation", UseInVariation)
            ' The color is stored as its ARGB integer, not as a name, so custom colors survive the
            ' write.
            w.WriteElementString("Color", Color.ToArgb)
            w.WriteElementString("Kx", Kx)
            w.WriteElementString("Kz", Kz)
            w.WriteElementString("Model", Model)

            ' The FEM model choice and the flag marking it as user defined are written next to
            ' each other.
            w.WriteElementString("userDefinedFEMmodel", userDefinedFEMmodel)
            w.WriteElementString("FEMmodel", FEMmodel)

            w.WriteElementString("IsDrained", IsDrained)
            w.WriteElementString("IsUndrained", IsUndrained)
            w.WriteElementString("UndrainedType", UnDrainedType)
            w.WriteElementString("E", E)
            w.WriteElementString("Eu", Eu)
            w.WriteElementString("m", m)
            w.WriteElementString("v", v)
            w.WriteElementString("vur", vur)
            w.WriteElementString("Pref", Pref)

            w.WriteElementString("Eoed", Eoed)
            w.WriteElementString("Cv", Cv)
            w.WriteElementString("Ch", Ch)
            w.WriteElementString("Cc", Cc)
            w.WriteElementString("Cr", Cr)

            w.WriteElementString("e0", e0)
            w.WriteElementString("kReese", kReese)
            w.WriteElementString("e50", e50)
            w.WriteElementString("f", f)
            w.WriteElementString("SpringType", SpringType)

            w.WriteElementString("nOCR", nOCR)
            w.WriteElementString("KoNC", KoNC)
            w.WriteElementString("KaCV", KaCV)
            w.WriteElementString("KpCV", KpCV)
            w.WriteElementString("KaP", KaP)
            w.WriteElementString("KpP", KpP)
            w.WriteElementString("Kwu", Kwu)
            w.WriteElementString("rEur", rEur)

            w.WriteElementString("SimpleClayType", SimpleClayType)
            w.WriteElementString("Coefv", Coefv)
            w.WriteElementString("Coefh", Coefh)
            w.WriteElementString("Pa", Pa)
            w.WriteElementString("rKur", rKur)

            'Sands
            w.WriteElementString("nSPT", nSPT)
            w.WriteElementString("qC", qC)
            w.WriteElementString("qS", qS)
            w.WriteElementString("qNK", qNK)
            w.WriteElementString("MinSh", MinSh)
            w.WriteElementString("MinK", MinK)


            'soil statistics for variations
            w.WriteElementString("STD_Fr", STD_Fr)
            w.WriteElementString("STD_c", STD_c)
            w.WriteElementString("STD_Su", STD_Su)
            w.WriteElementString("STD_E", STD_E)
            w.WriteElementString("STD_mE", STD_mE)
            w.WriteElementString("STD_K", STD_K)
            w.WriteElementString("STD_Rur", STD_Rur)

            w.WriteElementString("LIMmD_Fr", LIMmD_Fr)
            w.WriteElementString("LIMmU_Fr", LIMmU_Fr)

            w.WriteElementString("LIMmD_c", LIMmD_c)
            w.WriteElementString("LIMmU_c", LIMmU_c)

            w.WriteElementString("LIMmD_Su", LIMmD_Su)
            w.WriteElementString("LIMmU_Su", LIMmU_Su)

            w.WriteElementString("LIMmD_E", LIMmD_E)
            w.WriteElementString("LIMmU_E", LIMmU_E)

            w.WriteElementString("LIMmD_K", LIMmD_K)
            w.WriteElementString("LIMmU_K", LIMmU_K)

            w.WriteElementString("LIMmD_mE", LIMmD_mE)
            w.WriteElementString("LIMmU_mE", LIMmU_mE)

            w.WriteElementString("LIMmL_Rur", LIMmL_Rur)
            w.WriteElementString("LIMmD_Rur", LIMmD_Rur)
            w.WriteElementString("LIMmU_Rur", LIMmU_Rur)

            w.WriteElementString("VAR_FR", VAR_FR)
            w.WriteElementString("VAR_C", VAR_C)
            w.WriteElementString("VAR_Su", VAR_Su)
            w.WriteElementString("VAR_E", VAR_E)
            w.WriteElementString("VAR_K", VAR_K)
            w.WriteElementString("VAR_mE", VAR_mE)
            w.WriteElementString("VAR_Rur", VAR_Rur)

            w.WriteElementString("Use_Percentages", Use_Percentages)

            'conectors and loading conditions
            w.WriteElementString("Bond", Bond)
            w.WriteElementString("UseParatieResistance", UseParatieResistance)

            w.WriteElementString("N60", N60)
            w.WriteElementString("D50", D50)
            w.WriteElementString("DR", DR)

            w.WriteElementString("SVeff", SVeff)
            w.WriteElementString("SVtot", SVtot)

            w.WriteElementString("PIindex", PIindex)
            w.WriteElementString("FRcv", FRcv)
            w.WriteElementString("FRpeak", FRpeak)
            w.WriteElementString("OCR", OCR)

            w.WriteElementString("nHammer", nHammer)

            w.WriteElementString("PL", PL)

            w.WriteElementString("Ks_Nails", Ks_Nails)
            w.WriteElementString("BondNails", BondNails)

            w.WriteElementString("D10", D10)
            w.WriteElementString("D30", D30)
            w.WriteElementString("D60", D60)

            w.WriteElementString("Cu", Cu)
            w.WriteElementString("Ccc", Ccc)
            w.WriteElementString("eVoid", eVoid)
            w.WriteElementString("gSolids", gSolids)

            w.WriteElementString("LLlimit", LLlimit)
            w.WriteElementString("PLlimit", PLlimit)


            w.WriteElementString("BondConcreteWalls", BondConcreteWalls)

            w.WriteElementString("pPRES_DRY", pPRES_DRY)
            w.WriteElementString("pPRES_WET", pPRES_WET)

            w.WriteElementString("UseClaySVEslope", UseClaySVEslope)
            w.WriteElementString("SuStart", SuStart)
            w.WriteElementString("fClaySVEslope", fClaySVEslope)

            w.WriteElementString("RFhs", RFhs)

            ' Go is written as stored; for armor soils it is the value derived from E and v in
            ' SetArmorSoilParameters.
            w.WriteElementString("Go", Go)
            w.WriteElementString("g70", g70)
            w.WriteElementString("PYmodel", PYmodel)

            w.WriteElementString("PercentFines", PercentFines)
            w.WriteElementString("WellGradedPercent", WellGradedPercent)

            w.WriteElementString("RatioErock_Side", RatioErock_Side)
            w.WriteElementString("RockQu", RockQu)

            w.WriteElementString("RQD", RQD)
            w.WriteElementString("Rock_JointsOpen", Rock_JointsOpen)

            'strain softening or strength reduction for tailings
            w.WriteElementString("UseStrainSoftening", UseStrainSoftening)
            w.WriteElementString("RatioResidualReduce", RatioResidualReduce)

            w.WriteElementString("ePeak", ePeak)
            w.WriteElementString("eResidual", eResidual)
            w.WriteElementString("qBearingULT", qBearingULT)
            w.WriteElementString("eRF", eRF)
            w.WriteElementString("rF", rF)
            w.WriteElementString("Krm", Krm)

            w.WriteElementString("SandCharacter", SandCharacter)
            w.WriteElementString("KnownSoilType", KnownSoilType)
            w.WriteElementString("RockStrengthModel", RockStrengthModel)

            ' The Hoek-Brown style rock group (GSI, mi, Dhb, sci, m_hb, s_hb) is written in one
            ' block; the element names m_hb and s_hb differ in case from the fields m_HB and s_HB.
            w.WriteElementString("GSI", GSI)
            w.WriteElementString("yAngle", yAngle)
            w.WriteElementString("mi", mi)
            w.WriteElementString("Dhb", Dhb)
            w.WriteElementString("sci", sci)
            w.WriteElementString("m_hb", m_HB)
            w.WriteElementString("s_hb", s_HB)

            w.WriteElementString("RockQuality", RockQuality)
            w.WriteElementString("RockType", RockType)
            w.WriteElementString("RockJoint_Thickness", RockJoint_Thickness)
            w.WriteElementString("RockJoint_Spacing", RockJoint_Spacing)
            w.WriteElementString("PercentGravel", PercentGravel)
            w.WriteElementString("RockExactType", RockExactType)
            w.WriteElementString("REC", REC)
            w.WriteElementString("MC", MC)

            w.WriteElementString("AnisotropyModel", AnisotropyModel)
            w.WriteElementString("AnisotropyRatio", AnisotropyRatio)
            w.WriteElementString("AnisotropyAngle", AnisotropyAngle)
            ' The anisotropy layers list is written as a nested element named "AnisotropyLayers"
            ' inside this Soil element, by StrengthAnisotropyLayer's own list writer.
            StrengthAnisotropyLayer.WriteXMLlist(w, "AnisotropyLayers", AnistropyLayers)

            w.WriteElementString("ASTMcode", ASTMcode)

            ''new parameters for distributions
            w.WriteElementString("DistributionTypeGlobal", DistributionTypeGlobal)
            w.WriteElementString("DistributionType_FR", DistributionType_FR)
            w.WriteElementString("DistributionType_C", DistributionType_C)
            w.WriteElementString("DistributionType_Su", DistributionType_Su)
            w.WriteElementString("DistributionType_E", DistributionType_E)
            w.WriteElementString("DistributionType_K", DistributionType_K)
            w.WriteElementString("DistributionType_Kx", DistributionType_Kx)
            w.WriteElementString("DistributionType_Kz", DistributionType_Kz)
            w.WriteElementString("VAR_Kx", VAR_Kx)
            w.WriteElementString("VAR_Kz", VAR_Kz)

            w.WriteElementString("LIMmD_Kx", LIMmD_Kx)
            w.WriteElementString("LIMmU_Kx", LIMmU_Kx)

            w.WriteElementString("LIMmD_Kz", LIMmD_Kz)
            w.WriteElementString("LIMmU_Kz", LIMmU_Kz)

            w.WriteElementString("STD_Kx", STD_Kx)
            w.WriteElementString("STD_Kz", STD_Kz)

            ''tailings values
            If TailingValues IsNot Nothing Then
                TailingValues.WriteToXML(w)
            End If

            ' The flag is always written, but the UnsatParameters block below appears only when
            ' UnsatValues is not Nothing.
            w.WriteElementString("HasUnsatParameters", HasUnsatParameters)

            If UnsatValues IsNot Nothing Then
                ' Written with the element names "Unsat" and "UnsatParameters" passed to the
                ' nested writer.
                UnsatValues.WriteToXML(w, "Unsat", "UnsatParameters")
            End If


            'end write to X
            w.WriteEndElement()
        End Sub


    End Class 'end of class



End Module
End Namespace
