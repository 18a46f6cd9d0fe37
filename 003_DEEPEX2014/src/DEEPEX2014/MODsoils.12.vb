' Defines how a Soil record is copied field by field, compared with another Soil, and filled with
' one of four preset material profiles. CopyTo and CopyArray build independent Soil instances:
' most fields are assigned directly, and the anisotropy list, tailing values and unsaturated
' values go through clone calls. MatchesSoil checks a subset of those fields and stops at the
' first difference. Each SetDefault routine assigns base-unit values, derives the dependent
' coefficients from FR, E and v, and only then converts the whole soil into the project's unit
' system when that system is above 1.
Imports System.Windows.Forms
Imports System.Diagnostics.Process
Imports ZedGraph
Imports System.Drawing.Drawing2D

Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Math
Imports MathNet.Numerics
Imports System.Runtime.InteropServices

Namespace DEEPEX2014
Partial Module MODsoils


    Partial Public Class Soil
#Region "SOIL CLASS"
        ''' <summary>
        ''' Fills S with this soil's values; when S is Nothing a fresh Soil(False) is created and,
        ''' because S is ByRef, handed back to the caller. TAG, DatabaseID and ProjectID stay
        ''' unchanged on S unless their flags are set, so a plain copy does not carry over identity
        ''' or tags.
        ''' </summary>
        Sub CopyTo(ByRef S As Soil, Optional CopyDatabaseIDS As Boolean = False, Optional CopyTags As Boolean = False)
            ' Creating the target here lets callers pass an unset variable and get a filled copy
            ' back through the ByRef parameter.
            If S Is Nothing Then S = New Soil(False)
            S.Name = Name
            S.Description = Description
            ' Without CopyTags the target keeps whatever TAG it already had, which is the default
            ' from Soil(False) for a new target.
            If CopyTags = True Then S.TAG = TAG
            ' DatabaseID and ProjectID travel together, so a copy either keeps both links or
            ' neither.
            If CopyDatabaseIDS Then
                S.DatabaseID = DatabaseID
                S.ProjectID = ProjectID
            End If
            S.SoilType = SoilType
            S.FR = FR
            S.FRu = FRu
            S.yAngle = yAngle
            S.c = c
            S.Su = Su
            S.gt = gt
            S.gd = gd
            S.UseInVariation = UseInVariation
            S.Color = Color
            S.Kx = Kx
            S.Kz = Kz
            S.Model = Model
            S.userDefinedFEMmodel = userDefinedFEMmodel
            S.FEMmodel = FEMmodel
            S.IsDrained = IsDrained
            S.IsUndrained = IsUndrained
            S.UnDrainedType = UnDrainedType
            S.E = E
            S.Eu = Eu
            S.m = m
            S.v = v
            S.vur = vur
            S.Pref = Pref
            S.RFhs = RFhs
            S.Eoed = Eoed
            S.Cv = Cv
            S.Ch = Ch
            S.Cc = Cc
            S.Cr = Cr
            S.e0 = e0
            S.GSI = GSI
            S.Dhb = Dhb
            S.sci = sci
            S.mi = mi
            S.kReese = kReese
            S.e50 = e50
            S.f = f
            S.SpringType = SpringType
            S.nOCR = nOCR
            S.KoNC = KoNC
            S.KaCV = KaCV
            S.KpCV = KpCV
            S.KaP = KaP
            S.KpP = KpP
            S.Kwu = Kwu
            S.rEur = rEur
            S.SimpleClayType = SimpleClayType
            S.Coefv = Coefv
            S.Coefh = Coefh
            S.Pa = Pa
            S.rKur = rKur
            S.nSPT = nSPT
            S.qC = qC
            S.qS = qS
            S.qNK = qNK
            S.MinSh = MinSh
            S.MinK = MinK
            S.STD_Fr = STD_Fr
            S.STD_c = STD_c
            S.STD_Su = STD_Su
            S.STD_E = STD_E
            S.STD_mE = STD_mE
            S.STD_K = STD_K
            S.STD_Rur = STD_Rur
            S.LIMmD_Fr = LIMmD_Fr
            S.LIMmU_Fr = LIMmU_Fr
            S.LIMmD_c = LIMmD_c
            S.LIMmU_c = LIMmU_c
            S.LIMmD_Su = LIMmD_Su
            S.LIMmU_Su = LIMmU_Su
            S.LIMmD_E = LIMmD_E
            S.LIMmU_E = LIMmU_E
            S.LIMmD_K = LIMmD_K
            S.LIMmU_K = LIMmU_K
            S.LIMmD_mE = LIMmD_mE
            S.LIMmU_mE = LIMmU_mE
            S.LIMmL_Rur = LIMmL_Rur
            S.LIMmD_Rur = LIMmD_Rur
            S.LIMmU_Rur = LIMmU_Rur
            S.VAR_FR = VAR_FR
            S.VAR_C = VAR_C
            S.VAR_Su = VAR_Su
            S.VAR_E = VAR_E
            S.VAR_K = VAR_K
            S.VAR_mE = VAR_mE
            S.VAR_Rur = VAR_Rur
            S.Use_Percentages = Use_Percentages
            S.Bond = Bond
            S.UseParatieResistance = UseParatieResistance
            S.N60 = N60
            S.D50 = D50
            S.DR = DR
            S.SVeff = SVeff
            S.SVtot = SVtot
            S.PIindex = PIindex
            S.FRcv = FRcv
            S.FRpeak = FRpeak
            S.OCR = OCR
            S.nHammer = nHammer
            S.PL = PL
            S.Ks_Nails = Ks_Nails
            S.BondNails = BondNails
            S.D10 = D10
            S.D30 = D30
            S.D60 = D60
            S.Cu = Cu
            S.Ccc = Ccc
            S.eVoid = eVoid
            S.gSolids = gSolids
            S.LLlimit = LLlimit
            S.PLlimit = PLlimit
            S.BondConcreteWalls = BondConcreteWalls
            S.pPRES_DRY = pPRES_DRY
            S.pPRES_WET = pPRES_WET
            S.UseClaySVEslope = UseClaySVEslope
            S.SuStart = SuStart
            S.fClaySVEslope = fClaySVEslope
            S.Go = Go
            S.g70 = g70
            S.PYmodel = PYmodel
            S.PercentFines = PercentFines
            S.WellGradedPercent = WellGradedPercent
            S.RatioErock_Side = RatioErock_Side
            S.RockQu = RockQu
            S.RQD = RQD
            S.Rock_JointsOpen = Rock_JointsOpen
            S.UseStrainSoftening = UseStrainSoftening
            S.RatioResidualReduce = RatioResidualReduce
            S.ePeak = ePeak
            S.eResidual = eResidual
            S.qBearingULT = qBearingULT
            S.eRF = eRF
            S.rF = rF
            S.Krm = Krm
            S.SandCharacter = SandCharacter
            S.KnownSoilType = KnownSoilType
            S.RockStrengthModel = RockStrengthModel
            S.m_HB = m_HB
            S.s_HB = s_HB
            S.RockQuality = RockQuality
            S.RockType = RockType
            S.RockJoint_Thickness = RockJoint_Thickness
            S.RockJoint_Spacing = RockJoint_Spacing
            S.RockExactType = RockExactType
            S.PercentGravel = PercentGravel
            S.MC = MC
            S.REC = REC
            S.AnisotropyModel = AnisotropyModel
            S.AnisotropyRatio = AnisotropyRatio
            S.AnisotropyAngle = AnisotropyAngle
            ' The anisotropy layers go through CloneList instead of a plain assignment, unlike the
            ' scalar fields above.
            S.AnistropyLayers = MODsoils.StrengthAnisotropyLayer.CloneList(AnistropyLayers)
            S.ASTMcode = ASTMcode
            S.DistributionTypeGlobal = DistributionTypeGlobal
            S.DistributionType_FR = DistributionType_FR
            S.DistributionType_C = DistributionType_C
            S.DistributionType_Su = DistributionType_Su
            S.DistributionType_E = DistributionType_E
            S.DistributionType_K = DistributionType_K
            S.DistributionType_Kx = DistributionType_Kx
            S.DistributionType_Kz = DistributionType_Kz
            S.VAR_Kx = VAR_Kx
            S.VAR_Kz = VAR_Kz
            S.LIMmD_Kx = LIMmD_Kx
            S.LIMmU_Kx = LIMmU_Kx
            S.LIMmD_Kz = LIMmD_Kz
            S.LIMmU_Kz = LIMmU_Kz
            S.STD_Kx = STD_Kx
            S.STD_Kz = STD_Kz
            ' Clone is called directly on TailingValues and UnsatValues, so both must be
            ' non-Nothing on the source or this line and the next one throw.
            S.TailingValues = TailingValues.Clone
            S.HasUnsatParameters = HasUnsatParameters
            S.UnsatValues = UnsatValues.Clone
        End Sub
        ''' <summary>
        ''' Rebuilds S2 so that it holds one new copy of each soil in s1, in the same order. Note
        ''' that CopyTags comes before CopyDBids here, while CopyTo takes them the other way round.
        ''' An empty s1 gives Count - 1 = -1, the loop never runs, and S2 ends up empty but not
        ''' Nothing.
        ''' </summary>
        Shared Sub CopyArray(ByRef s1 As List(Of Soil), ByRef S2 As List(Of Soil), CopyTags As Boolean, Optional CopyDBids As Boolean = False)
            Dim NSoil As Integer = s1.Count - 1
            ' An existing S2 list is emptied and reused rather than replaced, so every other
            ' holder of that list sees the new contents.
            If S2 Is Nothing Then S2 = New List(Of Soil) Else S2.Clear()
            For i As Integer = 0 To NSoil
                S2.Add(New Soil(False))
                ' A Nothing entry in the source is replaced in s1 itself by a default soil, so
                ' this routine can change the list it copies from.
                If s1(i) Is Nothing Then s1(i) = New Soil(False)
                ' S2(i) was added just above and is never Nothing, so CopyTo fills that list
                ' element in place. The flags are passed in CopyTo's own order: database IDs
                ' first, then tags.
                s1(i).CopyTo(S2(i), CopyDBids, CopyTags)
            Next
        End Sub
        ''' <summary>
        ''' Returns True only when every compared field is equal under &lt;&gt;, with no tolerance:
        ''' an FR of 30 and one of 30.0000001 do not match. The checks run in sequence and stop at
        ''' the first difference. TAG, database IDs and the fields that CopyTo handles after s_HB
        ''' are never compared, apart from ASTMcode, so soils that differ only in those fields still
        ''' match.
        ''' </summary>
        Function MatchesSoil(ByRef S As Soil, Optional ByVal IncludeNameMatch As Boolean = True) As Boolean
            ' A Nothing argument is swapped for a default Soil(False), and because S is ByRef the
            ' caller's variable receives that instance.
            If S Is Nothing Then S = New Soil(False)

            ' With IncludeNameMatch False, two soils with identical parameters but different
            ' labels count as a match.
            If IncludeNameMatch Then
                If S.Name <> Name Then Return False
                If S.Description <> Description Then Return False
            End If
            ' SoilType is checked early, so by the ASTMcode test further down both soils are known
            ' to share it.
            If S.SoilType <> SoilType Then Return False
            If S.FR <> FR Then Return False
            If S.FRu <> FRu Then Return False
            If S.yAngle <> yAngle Then Return False
            If S.c <> c Then Return False
            If S.Su <> Su Then Return False
            If S.gt <> gt Then Return False
            If S.gd <> gd Then Return False
            If S.UseInVariation <> UseInVariation Then Return False
            If S.Color <> Color Then Return False
            If S.Kx <> Kx Then Return False
            If S.Kz <> Kz Then Return False
            If S.Model <> Model Then Return False
            If S.userDefinedFEMmodel <> userDefinedFEMmodel Then Return False
            If S.FEMmodel <> FEMmodel Then Return False
            If S.IsDrained <> IsDrained Then Return False
            If S.IsUndrained <> IsUndrained Then Return False
            If S.UnDrainedType <> UnDrainedType Then Return False
            If S.E <> E Then Return False
            If S.Eu <> Eu Then Return False
            If S.m <> m Then Return False
            If S.v <> v Then Return False
            If S.vur <> vur Then Return False
            If S.Pref <> Pref Then Return False
            If S.Eoed <> Eoed Then Return False
            If S.Cv <> Cv Then Return False
            If S.Ch <> Ch Then Return False
            If S.Cc <> Cc Then Return False
            If S.Cr <> Cr Then Return False
            If S.e0 <> e0 Then Return False
            If S.RFhs <> RFhs Then Return False
            If S.GSI <> GSI Then Return False
            If S.Dhb <> Dhb Then Return False
            If S.sci <> sci Then Return False
            If S.mi <> mi Then Return False
            If S.kReese <> kReese Then Return False
            If S.e50 <> e50 Then Return False
            If S.f <> f Then Return False
            If S.SpringType <> SpringType Then Return False
            If S.nOCR <> nOCR Then Return False
            If S.KoNC <> KoNC Then Return False
            If S.KaCV <> KaCV Then Return False
            If S.KpCV <> KpCV Then Return False
            If S.KaP <> KaP Then Return False
            If S.KpP <> KpP Then Return False
            If S.Kwu <> Kwu Then Return False
            If S.rEur <> rEur Then Return False
            If S.SimpleClayType <> SimpleClayType Then Return False
            If S.Coefv <> Coefv Then Return False
            If S.Coefh <> Coefh Then Return False
            If S.Pa <> Pa Then Return False
            If S.rKur <> rKur Then Return False
            If S.nSPT <> nSPT Then Return False
            If S.qC <> qC Then Return False
            If S.qS <> qS Then Return False
            If S.qNK <> qNK Then Return False
            If S.MinSh <> MinSh Then Return False
            If S.MinK <> MinK Then Return False
            If S.STD_Fr <> STD_Fr Then Return False
            If S.STD_c <> STD_c Then Return False
            If S.STD_Su <> STD_Su Then Return False
            If S.STD_E <> STD_E Then Return False
            If S.STD_mE <> STD_mE Then Return False
            If S.STD_K <> STD_K Then Return False
            If S.STD_Rur <> STD_Rur Then Return False
            If S.LIMmD_Fr <> LIMmD_Fr Then Return False
            If S.LIMmU_Fr <> LIMmU_Fr Then Return False
            If S.LIMmD_c <> LIMmD_c Then Return False
            If S.LIMmU_c <> LIMmU_c Then Return False
            If S.LIMmD_Su <> LIMmD_Su Then Return False
            If S.LIMmU_Su <> LIMmU_Su Then Return False
            If S.LIMmD_E <> LIMmD_E Then Return False
            If S.LIMmU_E <> LIMmU_E Then Return False
            If S.LIMmD_K <> LIMmD_K Then Return False
            If S.LIMmU_K <> LIMmU_K Then Return False
            If S.LIMmD_mE <> LIMmD_mE Then Return False
            If S.LIMmU_mE <> LIMmU_mE Then Return False
            If S.LIMmL_Rur <> LIMmL_Rur Then Return False
            If S.LIMmD_Rur <> LIMmD_Rur Then Return False
            If S.LIMmU_Rur <> LIMmU_Rur Then Return False
            If S.VAR_FR <> VAR_FR Then Return False
            If S.VAR_C <> VAR_C Then Return False
            If S.VAR_Su <> VAR_Su Then Return False
            If S.VAR_E <> VAR_E Then Return False
            If S.VAR_K <> VAR_K Then Return False
            If S.VAR_mE <> VAR_mE Then Return False
            If S.VAR_Rur <> VAR_Rur Then Return False
            If S.Use_Percentages <> Use_Percentages Then Return False
            If S.Bond <> Bond Then Return False
            If S.UseParatieResistance <> UseParatieResistance Then Return False
            If S.N60 <> N60 Then Return False
            If S.D50 <> D50 Then Return False
            If S.DR <> DR Then Return False
            If S.SVeff <> SVeff Then Return False
            If S.SVtot <> SVtot Then Return False
            If S.PIindex <> PIindex Then Return False
            If S.FRcv <> FRcv Then Return False
            If S.FRpeak <> FRpeak Then Return False
            If S.OCR <> OCR Then Return False
            If S.nHammer <> nHammer Then Return False
            If S.PL <> PL Then Return False
            If S.Ks_Nails <> Ks_Nails Then Return False
            If S.BondNails <> BondNails Then Return False
            If S.D10 <> D10 Then Return False
            If S.D30 <> D30 Then Return False
            If S.D60 <> D60 Then Return False
            If S.Cu <> Cu Then Return False
            If S.Ccc <> Ccc Then Return False
            If S.eVoid <> eVoid Then Return False
            If S.gSolids <> gSolids Then Return False
            If S.LLlimit <> LLlimit Then Return False
            If S.PLlimit <> PLlimit Then Return False
            If S.BondConcreteWalls <> BondConcreteWalls Then Return False
            If S.pPRES_DRY <> pPRES_DRY Then Return False
            If S.pPRES_WET <> pPRES_WET Then Return False
            If S.UseClaySVEslope <> UseClaySVEslope Then Return False
            If S.SuStart <> SuStart Then Return False
            If S.fClaySVEslope <> fClaySVEslope Then Return False
            If S.Go <> Go Then Return False
            If S.g70 <> g70 Then Return False
            If S.PYmodel <> PYmodel Then Return False
            If S.PercentFines <> PercentFines Then Return False
            If S.WellGradedPercent <> WellGradedPercent Then Return False

            If S.RatioErock_Side <> RatioErock_Side Then Return False
            If S.RockQu <> RockQu Then Return False
            If S.RQD <> RQD Then Return False
            If S.Rock_JointsOpen <> Rock_JointsOpen Then Return False
            If S.UseStrainSoftening <> UseStrainSoftening Then Return False
            If S.RatioResidualReduce <> RatioResidualReduce Then Return False
            If S.ePeak <> ePeak Then Return False
            If S.eResidual <> eResidual Then Return False
            If S.qBearingULT <> qBearingULT Then Return False
            If S.eRF <> eRF Then Return False
            If S.rF <> rF Then Return False
            If S.Krm <> Krm Then Return False
            If S.SandCharacter <> SandCharacter Then Return False
            If S.KnownSoilType <> KnownSoilType Then Return False
            If S.RockStrengthModel <> RockStrengthModel Then Return False
            If S.m_HB <> m_HB Then Return False
            If S.s_HB <> s_HB Then Return False
            ' ASTMcode only matters when SoilType is not 5. Since SoilType already matched, this
            ' condition is the same for both soils.
            If SoilType <> 5 Then
                If S.ASTMcode <> ASTMcode Then Return False
            End If
            ' Reaching this line means no compared field differed.
            Return True
        End Function

        ''' <summary>
        ''' Turns this instance into the "RF" relief-prism preset. All values are first written in
        ''' the base unit system UnitConvert(0). When the project's UnitSystem is above 1, the
        ''' entire soil is then converted and the unit weights are set again. DistributionTypeGlobal
        ''' is reset last, after any conversion.
        ''' </summary>
        Sub SetDefaultReliefSoil(ByRef MyI As MODprojectInfo.ProjectInformation)
            SoilType = 3
            Name = "RF"
            Description = "Relief prism soil"
            c = 0
            FR = 40
            yAngle = 0
            gt = 120
            gd = 120
            UseInVariation = False
            Color = Color.LightSalmon
            Kx = 0.1 : Kz = 0.1
            Model = 0
            IsDrained = True : IsUndrained = False
            E = 900 : m = 0.4
            v = 0.35 : vur = 0.2 : Pref = 2
            Eoed = 300
            Cv = 100
            Ch = 300
            Cc = 0.5
            Cr = 0.05
            e0 = 0.5
            kReese = 30
            e50 = 0
            f = 20
            Bond = 20
            OCR = 1
            ' The Rankine coefficients must come after FR and yAngle are set, because they are
            ' derived from those values.
            KaP = Rankine_Ka(FR)
            KpP = Rankine_Kp(FR)
            ' Because yAngle is 0, FR - yAngle equals FR, so KaCV and KpCV take the same values as
            ' KaP and KpP.
            KaCV = Rankine_Ka(FR - yAngle)
            KpCV = Rankine_Kp(FR - yAngle)
            Coefh = 0.5
            Coefv = 0.5
            ' Kwu and Ks_Nails both copy f, which is 20, so changing f later does not update them.
            Kwu = f
            nOCR = 0.5
            ' KoNC = 1 - sin(FR in radians). For FR = 40, sin 40° ≈ 0.643, which gives KoNC ≈
            ' 0.357.
            KoNC = 1 - Math.Sin(FR * Math.PI / 180)
            ' This overrides the False set earlier, so the preset ends with UseInVariation True.
            UseInVariation = True
            qNK = 15
            nSPT = 0
            qS = -1
            qC = -1
            MinK = 0
            MinSh = 0
            UseParatieResistance = False
            FRcv = FR
            FRpeak = FR
            SVeff = -1
            SVtot = -1
            PIindex = -1
            N60 = -1
            nHammer = 65
            PL = -1
            Ks_Nails = f
            SimpleClayType = 0
            ' BondNails = Bond / 1.5, which gives 20 / 1.5 ≈ 13.33 in base units.
            BondNails = Bond / 1.5
            D10 = -1
            D30 = -1
            D60 = -1
            Cu = 4
            Ccc = -1
            eVoid = -1
            gSolids = 2.7
            LLlimit = -1
            PLlimit = -1
            pPRES_DRY = 0.026
            pPRES_WET = 0.014
            rEur = 3
            rKur = 3
            UseClaySVEslope = False
            fClaySVEslope = 0
            SuStart = 0
            ' Go = 4E / (2(1 + v)), which is twice E/(2(1+v)). With E = 900 and v = 0.35: 3600 /
            ' 2.7 ≈ 1333.3. It is computed from the base-unit E, before any conversion below.
            Go = 4 * E / (2 * (1 + v))
            g70 = 0.0005
            ' UnitSystem 0 or 1 keeps the base-unit values above unchanged. Higher values trigger
            ' the conversion branch.
            If MyI.UnitSystem > 1 Then
                gt = 122.0391714286
                gd = 115.6160571429
                ' The converter maps from system 0 to entry UnitSystem - 1, so UnitSystem 2
                ' targets UnitConvert(1).
                Dim uc As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                ' Converts every unit-bearing field of this soil at once, which is why all base
                ' values must already be assigned before this call.
                ModifyUnits_Soil(Me, uc, True)
                ' After conversion, the unit weights are replaced outright. The value is 19 scaled
                ' by UnitConvert(1).g over the target g. For UnitSystem 2 the target is
                ' UnitConvert(1), the ratio is 1, so gt = 19 and gd = 18.5. The gt and gd set just
                ' before the conversion are therefore overwritten.
                gt = 19 * UnitConvert(1).g / UnitConvert(MyI.UnitSystem - 1).g
                gd = 18.5 * UnitConvert(1).g / UnitConvert(MyI.UnitSystem - 1).g
            End If
            DistributionTypeGlobal = 0
        End Sub


        ''' <summary>
        ''' Builds the "GR" dense base preset along the same path as the relief preset, with a
        ''' stiffer, stronger set of inputs. It uses FR 42.5, E 1200, m 0.35 and heavier unit
        ''' weights. DistributionTypeGlobal is reset before the unit branch.
        ''' </summary>
        Public Sub SetDefaultDenseBaseSoil(ByRef MyI As MODprojectInfo.ProjectInformation)
            SoilType = 3
            Name = "GR"
            Description = "Dense Base Soil"
            c = 0
            FR = 42.5
            yAngle = 0
            gt = 135
            gd = 125
            UseInVariation = False
            Color = Color.BurlyWood
            Kx = 0.1 : Kz = 0.1
            Model = 0
            IsDrained = True : IsUndrained = False
            E = 1200 : m = 0.35
            v = 0.35 : vur = 0.2 : Pref = 2
            Eoed = 300
            Cv = 100
            Ch = 300
            Cc = 0.5
            Cr = 0.05
            e0 = 0.5
            kReese = 30
            e50 = 0
            f = 20
            Bond = 20
            OCR = 1


            ' These are derived from FR = 42.5, so they must stay after FR is assigned.
            KaP = Rankine_Ka(FR)
            KpP = Rankine_Kp(FR)
            KaCV = Rankine_Ka(FR - yAngle)
            KpCV = Rankine_Kp(FR - yAngle)
            Coefh = 0.5
            Coefv = 0.5
            Kwu = f
            nOCR = 0.5
            ' For FR = 42.5, sin 42.5° ≈ 0.676, which gives KoNC ≈ 0.324.
            KoNC = 1 - Math.Sin(FR * Math.PI / 180)
            UseInVariation = True
            qNK = 15
            nSPT = 0
            qS = -1
            qC = -1
            MinK = 0
            MinSh = 0
            UseParatieResistance = False
            FRcv = FR
            FRpeak = FR
            SVeff = -1
            SVtot = -1
            PIindex = -1
            N60 = -1
            nHammer = 65
            PL = -1
            Ks_Nails = f
            SimpleClayType = 0
            BondNails = Bond / 1.5
            D10 = -1
            D30 = -1
            D60 = -1
            Cu = 4
            Ccc = -1
            eVoid = -1
            gSolids = 2.7
            LLlimit = -1
            PLlimit = -1
            pPRES_DRY = 0.026
            pPRES_WET = 0.014
            rEur = 3
            rKur = 3
            UseClaySVEslope = False
            fClaySVEslope = 0
            SuStart = 0
            ' With E = 1200 and v = 0.35, Go = 4800 / 2.7 ≈ 1777.8 in base units.
            Go = 4 * E / (2 * (1 + v))
            g70 = 0.0005
            DistributionTypeGlobal = 0
            ' Same conversion sequence as the relief preset: convert the whole soil, then set the
            ' unit weights directly.
            If MyI.UnitSystem > 1 Then
                gt = 134.8854
                gd = 128.4622857143
                Dim uc As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                ModifyUnits_Soil(Me, uc, True)
                ' For UnitSystem 2 the ratio is 1, giving gt = 21 and gd = 20. For other systems
                ' both are scaled by UnitConvert(1).g over the target g.
                gt = 21 * UnitConvert(1).g / UnitConvert(MyI.UnitSystem - 1).g
                gd = 20 * UnitConvert(1).g / UnitConvert(MyI.UnitSystem - 1).g
            End If
        End Sub

        ''' <summary>
        ''' Builds the "BF" backfill preset with FR 34 and E 600. This routine never assigns
        ''' DistributionTypeGlobal, so that field keeps whatever value the instance already had.
        ''' </summary>
        Public Sub SetDefaultMSEbackFillSoil(ByRef MyI As MODprojectInfo.ProjectInformation)
            ' This preset uses SoilType 0, while the other three presets here use 3. That
            ' difference also decides which branch other code takes on SoilType.
            SoilType = 0
            Name = "BF"
            Description = "Backfill structural"
            c = 0
            FR = 34
            yAngle = 0
            gt = 125
            gd = 125
            UseInVariation = False
            Color = Color.LightSalmon
            Kx = 0.1 : Kz = 0.1
            Model = 0
            IsDrained = True : IsUndrained = False
            E = 600 : m = 0.4
            v = 0.35 : vur = 0.2 : Pref = 2
            Eoed = 300
            Cv = 100
            Ch = 300
            Cc = 0.5
            Cr = 0.05
            e0 = 0.5
            kReese = 30
            e50 = 0
            f = 20
            Bond = 20
            OCR = 1


            ' Derived from FR = 34 and yAngle = 0, so the peak and CV pairs are equal.
            KaP = Rankine_Ka(FR)
            KpP = Rankine_Kp(FR)
            KaCV = Rankine_Ka(FR - yAngle)
            KpCV = Rankine_Kp(FR - yAngle)
            Coefh = 0.5
            Coefv = 0.5
            Kwu = f
            nOCR = 0.5
            ' For FR = 34, sin 34° ≈ 0.559, which gives KoNC ≈ 0.441.
            KoNC = 1 - Math.Sin(FR * Math.PI / 180)
            UseInVariation = True
            qNK = 15
            nSPT = 0
            qS = -1
            qC = -1
            MinK = 0
            MinSh = 0
            UseParatieResistance = False
            FRcv = FR
            FRpeak = FR
            SVeff = -1
            SVtot = -1
            PIindex = -1
            N60 = -1
            nHammer = 65
            PL = -1
            Ks_Nails = f
            SimpleClayType = 0
            BondNails = Bond / 1.5
            D10 = -1
            D30 = -1
            D60 = -1
            Cu = 4
            Ccc = -1
            eVoid = -1
            gSolids = 2.7
            LLlimit = -1
            PLlimit = -1
            pPRES_DRY = 0.026
            pPRES_WET = 0.014
            rEur = 3
            rKur = 3
            UseClaySVEslope = False
            fClaySVEslope = 0
            SuStart = 0
            ' With E = 600 and v = 0.35, Go = 2400 / 2.7 ≈ 888.9.
            Go = 4 * E / (2 * (1 + v))
            g70 = 0.0005
            ' Unit weights end as 19 and 18.5 scaled to the target system, the same targets as the
            ' relief preset.
            If MyI.UnitSystem > 1 Then
                gt = 122.0391714286
                gd = 115.6160571429
                Dim uc As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                ModifyUnits_Soil(Me, uc, True)
                gt = 19 * UnitConvert(1).g / UnitConvert(MyI.UnitSystem - 1).g
                gd = 18.5 * UnitConvert(1).g / UnitConvert(MyI.UnitSystem - 1).g
            End If
        End Sub
        ''' <summary>
        ''' Builds the "TBR" toe-berm rock preset. It uses FR 60, Kx and Kz of 1, E 2500, and is the
        ''' only preset here that sets D50. The unit branch follows the same convert-then-override
        ''' order as the other presets. DistributionTypeGlobal is reset last.
        ''' </summary>
        Public Sub SetDefaultToeBermBreakWaterSoil(ByRef MyI As MODprojectInfo.ProjectInformation)
            SoilType = 3
            Name = "TBR"
            Description = "Toe berm rock armor"
            c = 0
            FR = 60
            yAngle = 0
            gt = 105
            gd = 70
            UseInVariation = True
            Color = Color.DarkGray
            ' Kx and Kz are 1 here, ten times the 0.1 used by the other presets.
            Kx = 1 : Kz = 1
            Model = 0
            IsDrained = True : IsUndrained = False
            E = 2500 : m = 0.4
            v = 0.35 : vur = 0.2 : Pref = 2
            Eoed = 300
            Cv = 100
            Ch = 300
            Cc = 0.5
            Cr = 0.05
            e0 = 0.5
            ' eVoid briefly takes e0 (0.5), but the later assignment replaces it with 0.45, so
            ' 0.45 is the value the preset keeps.
            eVoid = e0
            kReese = 30
            e50 = 0
            f = 20
            Bond = 20
            OCR = 1


            KaP = Rankine_Ka(FR)
            KpP = Rankine_Kp(FR)
            KaCV = Rankine_Ka(FR - yAngle)
            KpCV = Rankine_Kp(FR - yAngle)
            Coefh = 0.5
            Coefv = 0.5
            Kwu = f
            nOCR = 0.5
            KoNC = 1 - Math.Sin(FR * Math.PI / 180)
            UseInVariation = True
            qNK = 15
            nSPT = 0
            qS = -1
            qC = -1
            MinK = 0
            MinSh = 0
            UseParatieResistance = False
            FRcv = FR
            FRpeak = FR
            SVeff = -1
            SVtot = -1
            PIindex = -1
            N60 = -1
            nHammer = 65
            PL = -1
            Ks_Nails = f
            SimpleClayType = 0
            BondNails = Bond / 1.5
            D10 = -1
            D30 = -1
            D60 = -1
            Cu = 4
            Ccc = -1
            ' This overrides the earlier eVoid = e0.
            eVoid = 0.45
            gSolids = 2.7
            LLlimit = -1
            PLlimit = -1
            pPRES_DRY = 0.026
            pPRES_WET = 0.014
            rEur = 3
            rKur = 3
            UseClaySVEslope = False
            fClaySVEslope = 0
            SuStart = 0
            ' With E = 2500 and v = 0.35, Go = 10000 / 2.7 ≈ 3703.7.
            Go = 4 * E / (2 * (1 + v))
            g70 = 0.0005
            ' D50 is set only by this preset. The other presets leave it as it was on the
            ' instance.
            D50 = 350
            ' gt and gd are given the same 105 and 70 as above before conversion, and both are
            ' replaced after it.
            If MyI.UnitSystem > 1 Then
                gt = 105
                gd = 70
                Dim uc As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                ModifyUnits_Soil(Me, uc, True)
                ' For UnitSystem 2 this gives gt = 17 and gd = 11. For other systems the values
                ' are scaled by UnitConvert(1).g over the target g.
                gt = 17 * UnitConvert(1).g / UnitConvert(MyI.UnitSystem - 1).g
                gd = 11 * UnitConvert(1).g / UnitConvert(MyI.UnitSystem - 1).g
            End If
            DistributionTypeGlobal = 0
        End Sub
#End Region


    End Class


End Module
End Namespace
