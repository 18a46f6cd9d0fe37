' Holds Soil members that estimate stiffness from effective vertical stress, blend two soils by a
' ratio, compute at-rest earth pressure for clays, find a soil by its tag, and build rock layers
' from a rock type code and a strength grade. Rock construction runs in steps:
' EstimateRockParameters picks base values for the rock's group, AssignStrengthParameters scales
' them by strength grade, and the result is rounded and extended with derived coefficients. Last,
' the rock is converted when the project's unit system is not 1. The rho method reads the global
' project unit system, so its result depends on that shared state.
#Region "Imports"

Imports System.Math
Imports DEEPEX2014.ModMain
Imports Microsoft.VisualBasic.FileIO
Imports Networker.ModMultiThread
Imports Newtonsoft.Json
Imports DEEPEX2014.MOD_3D_Project.Project3D

#End Region

Namespace DEEPEX2014
Partial Module MODsoils


    Public Partial Class Soil


        ''' <summary>
        ''' Returns an estimate of E as function of Current SVEff and OCR
        ''' </summary>
        Public Function GetEatSVE(ByRef myOCR As Double, ByRef SVeff As Double) As Double
            ' SpringType picks the model. An OCR of exactly 1 uses the loading value; any other
            ' OCR, even 1.0001, uses the unload-reload ratio. A SpringType outside 0 to 3 leaves
            ' the Select without a Return, so the Double default 0 comes back.
            Select Case Me.SpringType
                Case Is = 0 ' LT ' EUR
                    If myOCR = 1 Then
                        Return E
                    Else
                        Return E * Me.rEur
                    End If
                ' Stress-dependent stiffness. For example, E=20000, Pref=100, m=0.5 and SVeff=400
                ' give a factor of 2, so 40000. With rEur=3 and OCR 2 the result is 120000. SVeff
                ' and Pref must share units.
                Case Is = 1 ' > 2 HS
                    If myOCR = 1 Then
                        Return E * ((SVeff / Me.Pref) ^ Me.m)
                    Else
                        Return E * Me.rEur * ((SVeff / Me.Pref) ^ Me.m)
                    End If
                ' This type returns the field f rather than E, and scales it by rKur instead of
                ' rEur.
                Case Is = 2 ' LT KUR 
                    If myOCR = 1 Then
                        Return f
                    Else
                        Return f * Me.rKur
                    End If
                ' Same formula as type 1.
                Case Is = 3 ' MC > 2
                    If myOCR = 1 Then
                        Return E * ((SVeff / Me.Pref) ^ Me.m)
                    Else
                        Return E * Me.rEur * ((SVeff / Me.Pref) ^ Me.m)
                    End If
            End Select
        End Function


        ''' <summary>
        ''' Density is the total unit weight times ConvG, divided by a gravity constant chosen by
        ''' the global unit system. 9.81 is the SI value. Changing the project unit system changes
        ''' the result for the same gt.
        ''' </summary>
        Function rho()

            If (MOD_3D_Project.Project3D.GeneralInfo.UnitSystem = 1) Then
                Return gt * MOD_3D_Project.Project3D.GeneralInfo.ConvG / 32.1768
            Else
                Return gt * MOD_3D_Project.Project3D.GeneralInfo.ConvG / 9.81
            End If
        End Function
        ''' <summary>
        ''' Moves each listed property of S toward SoilMix in place, in linear proportion to RAT.
        ''' Properties not listed keep S's own values. IsRadians gives the unit of both FR inputs,
        ''' and UseRadians gives the unit written back.
        ''' </summary>
        Shared Sub AdjustSoilsMix(ByRef S As Soil, ByRef SoilMix As Soil, ByRef RAT As Double, ByRef IsRadians As Boolean, ByRef UseRadians As Boolean, ByRef ForceSecondSoilType As Boolean)
            S.gd = AdjustProperty(S.gd, SoilMix.gd, RAT)
            S.gt = AdjustProperty(S.gt, SoilMix.gt, RAT)
            S.c = AdjustProperty(S.c, SoilMix.c, RAT)
            S.E = AdjustProperty(S.E, SoilMix.E, RAT)
            S.rEur = AdjustProperty(S.rEur, SoilMix.rEur, RAT)
            ' Friction is blended through tangents, not angles. For 30° and 40° at RAT 0.5, tan
            ' gives 0.577 and 0.839, their mean is 0.708, and Atan gives about 35.3°, not 35°.
            If IsRadians Then
                Dim F1 As Double = Tan(S.FR)
                Dim F2 As Double = Tan(SoilMix.FR)
                Dim FMix As Double = AdjustProperty(F1, F2, RAT)
                S.FR = Atan(FMix)
            Else
                Dim F1 As Double = Tan(RAD(S.FR))
                Dim F2 As Double = Tan(RAD(SoilMix.FR))
                Dim FMix As Double = AdjustProperty(F1, F2, RAT)
                S.FR = Atan(FMix)
            End If
            ' Atan always yields radians, so the result is converted back to degrees only when the
            ' caller wants degrees.
            If UseRadians = False Then
                S.FR = DEG(S.FR)
            End If
            ' Without the force flag, S keeps its own soil and spring type even at RAT 1.
            If ForceSecondSoilType = True Then
                S.SoilType = SoilMix.SoilType
                S.SpringType = SoilMix.SpringType
            End If
            S.Kx = AdjustProperty(S.Kx, SoilMix.Kx, RAT)
            S.Kz = AdjustProperty(S.Kz, SoilMix.Kz, RAT)
            S.v = AdjustProperty(S.v, SoilMix.v, RAT)
            S.qBearingULT = AdjustProperty(S.qBearingULT, SoilMix.qBearingULT, RAT)
        End Sub
        ''' <summary>
        ''' RAT 0 returns val1 and RAT 1 returns val2. Values outside 0 to 1 extrapolate. For
        ''' example, val1=10, val2=30, RAT=0.25 gives 15.
        ''' </summary>
        Shared Function AdjustProperty(ByRef val1 As Double, ByRef val2 As Double, ByRef RAT As Double) As Double
            AdjustProperty = val1 * (1.0 - RAT) + val2 * RAT
        End Function


        ''' <summary>
        ''' For Each over a Nothing list throws, so the caller must pass a list.
        ''' </summary>
        Shared Sub ResetKoForClaysIfZero(ByRef L As List(Of Soil))
            For Each oneSoil In L
                oneSoil.ResetKoForClaysIfZero()
            Next
        End Sub

        ''' <summary>
        ''' Only SoilType 1 with KoNC still zero is filled, using OCR 1, so the value is 1 − sin of
        ''' FRcv when positive, else of FR. A nonzero KoNC is never overwritten.
        ''' </summary>
        Sub ResetKoForClaysIfZero()
            If Me.SoilType = 1 Then
                If Me.KoNC = 0 Then
                    Me.KoNC = KoJacky(1.0)
                End If
            End If
        End Sub
        ''' <summary>
        ''' Ko = (1 − sin φ)·OCR^nOCR, with φ taken in degrees. For example, FR=30, OCR=4 and
        ''' nOCR=0.5 give 0.5·2 = 1.0. For SoilType 1, a positive FRcv replaces FR.
        ''' </summary>
        Function KoJacky(ByRef MyOCR As Double) As Double
            Dim KhoJacky As Double = 1.0 - Sin(RAD(Me.FR))
            If Me.SoilType = 1 Then ' SEE Oberg 1997 P) 20 NORGER TUNNELLING 97
                If Me.FRcv > 0 Then
                    KhoJacky = 1.0 - Sin(RAD(Me.FRcv))
                End If
            End If
            KhoJacky = KhoJacky * MyOCR ^ Me.nOCR
            Return KhoJacky
        End Function
        ''' <summary>
        ''' Returns the first soil whose TAG matches exactly, case-sensitively. A Nothing list, a
        ''' blank tag or no match gives Nothing. In VB a Nothing string equals "", so a Nothing tag
        ''' also returns Nothing.
        ''' </summary>
        Shared Function ReturnFromTag(ByRef L As List(Of Soil), ByRef TAG_TO_MATCH As String) As Soil
            If L Is Nothing Then Return Nothing

            If TAG_TO_MATCH = "" Then
                Return Nothing
            End If
            For Each s In L
                If s.TAG = TAG_TO_MATCH Then
                    Return s
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Codes below -1 or above 34 fall to "Unknown Rock Type". The same codes drive
        ''' EstimateRockParameters and GetRockTypeColor.
        ''' </summary>
        Public Shared Function GetRockTypeName(ByVal rockType As Integer) As String
            Select Case rockType
                Case -1 : Return "Not Defined"
                Case 0 : Return "Limestone"
                Case 1 : Return "Marble"
                Case 2 : Return "Mudstone"
                Case 3 : Return "Siltstone"
                Case 4 : Return "Shale"
                Case 5 : Return "Slate"
                Case 6 : Return "Sandstone"
                Case 7 : Return "Quartzite"
                Case 8 : Return "Andesite"
                Case 9 : Return "Dolerite"
                Case 10 : Return "Diabase"
                Case 11 : Return "Rhyolite"
                Case 12 : Return "Amphibole"
                Case 13 : Return "Gabbro"
                Case 14 : Return "Gneiss"
                Case 15 : Return "Granite"
                Case 16 : Return "Rorite"
                Case 17 : Return "Quartz Diorite"
                Case 18 : Return "Woodbine Shale"
                Case 19 : Return "Conglomerate"
                Case 20 : Return "Breccia"
                Case 21 : Return "Dolomite"
                Case 22 : Return "Chalk"
                Case 23 : Return "Schist"
                Case 24 : Return "Phyllite"
                Case 25 : Return "Migmatite"
                Case 26 : Return "Basalt"
                Case 27 : Return "Dacite"
                Case 28 : Return "Tuff"
                Case 29 : Return "Obsidian"
                Case 30 : Return "Pumice"
                Case 31 : Return "Peridotite"
                Case 32 : Return "Syenite"
                Case 33 : Return "Diorite"
                Case 34 : Return "Amphibolite"
                Case Else : Return "Unknown Rock Type"
            End Select
        End Function

        ''' <summary>
        ''' Creates a new rock Soil. Group values are written in unit system 1 and converted only at
        ''' the end, so all literals and derived coefficients below must stay in that system.
        ''' </summary>
        Public Shared Function EstimateRockParameters(ByVal rockType As Integer, ByVal strength As Integer, ByRef MyI As ProjectInformation, Optional PreferredRockStrengthModel As Integer = -1) As Soil
            Dim rock As New Soil(False)
            rock.RockExactType = rockType
            rock.Description = GetRockTypeName(rockType)

            ' Assign rockMassVariables to rock
            Dim UCSTOBondRatio As Double = 20.885
            Select Case rockType
                Case 0, 21, 22 ' Carbonate Rocks
                    ' Limestone, Dolomite, Chalk
                    rock.gt = 135
                    rock.v = 0.25
                    rock.RockStrengthModel = BarAV_Compute_Enum.HoekBrownBarAV
                    rock = AssignStrengthParameters(rock, strength, 1000, 2500, 0.000001, 30, 40, 15 * UCSTOBondRatio, 0.7)
                Case 1, 7, 14 ' Metamorphic Rocks - Harder
                    ' Marble, Quartzite, Gneiss
                    rock.gt = 170
                    rock.v = 0.22
                    rock.RockStrengthModel = BarAV_Compute_Enum.Eberhardt2015
                    rock = AssignStrengthParameters(rock, strength, 2500, 4000, 0.0000001, 40, 50, 25 * UCSTOBondRatio, 0.8)
                Case 2, 3, 4, 18 ' Sedimentary Rocks - Softer
                    ' Mudstone, Siltstone, Shale, Woodbine Shale
                    rock.gt = 130
                    rock.v = 0.3
                    rock.RockStrengthModel = BarAV_Compute_Enum.SGI2
                    rock = AssignStrengthParameters(rock, strength, 500, 2000, 0.00001, 25, 30, 10 * UCSTOBondRatio, 0.6)
                Case 6, 19, 20 ' Sedimentary Clastic Rocks
                    ' Sandstone, Conglomerate, Breccia
                    rock.gt = 145
                    rock.v = 0.27
                    rock.RockStrengthModel = BarAV_Compute_Enum.HoekBrownBarAV
                    rock = AssignStrengthParameters(rock, strength, 1000, 3000, 0.000001, 35, 45, 18 * UCSTOBondRatio, 0.7)
                Case 8, 11, 15, 26, 28 ' Igneous Volcanic 
                    ' Andesite, Rhyolite, Granite, Basalt, Tuff
                    rock.gt = 165
                    rock.v = 0.2
                    rock.RockStrengthModel = BarAV_Compute_Enum.Eberhardt2015
                    rock = AssignStrengthParameters(rock, strength, 3000, 5000, 0.0000001, 45, 60, 30 * UCSTOBondRatio, 0.85)
                Case 13, 17, 31, 32, 33 ' Igneous - Plutonic-hard 
                    ' Gabbro, Quartz Diorite, Peridotite, Syenite, Diorite
                    rock.gt = 180
                    rock.v = 0.18
                    rock.RockStrengthModel = BarAV_Compute_Enum.HoekBrownBarAV
                    rock = AssignStrengthParameters(rock, strength, 4000, 6000, 0.00000001, 50, 65, 35 * UCSTOBondRatio, 0.9)
                Case 5, 23, 24, 25 ' Metamorphic Rocks - Softer Foliated
                    ' Slate, Schist, Phyllite, Migmatite
                    rock.gt = 160
                    rock.v = 0.23
                    rock.RockStrengthModel = BarAV_Compute_Enum.Eberhardt2015
                    rock = AssignStrengthParameters(rock, strength, 2000, 4000, 0.0000001, 35, 45, 20 * UCSTOBondRatio, 0.75)
                Case 34 ' Amphibolite
                    rock.gt = 175
                    rock.v = 0.22
                    rock.RockStrengthModel = BarAV_Compute_Enum.Eberhardt2015
                    rock = AssignStrengthParameters(rock, strength, 3000, 4500, 0.0000001, 42, 55, 28 * UCSTOBondRatio, 0.85)
                ' Every code not listed above lands here: -1 and 9, 10, 12, 16, 27, 29 and 30.
                ' This branch sets no RockStrengthModel, so the constructor's value stays unless a
                ' preferred model is passed.
                Case Else ' Default for unknown rock types
                    rock.Description = GetRockTypeName(rockType)
                    rock.gt = 140
                    rock.v = 0.25
                    rock = AssignStrengthParameters(rock, strength, 1000, 3000, 0.000001, 30, 40, 15 * UCSTOBondRatio, 0.7)
            End Select
            ' The default argument -1 keeps the group's model. Any value of 0 or more, as the command's
            ' 0 (no rock strength model), replaces it.
            If PreferredRockStrengthModel >= 0 Then rock.RockStrengthModel = PreferredRockStrengthModel
            ' Negative codes skip rounding and keep the raw default values.
            If rockType >= 0 Then
                ' round few variables
                rock.E = Round(rock.E, 0)
                rock.c = Round(rock.c, 0)
                rock.FR = Round(rock.FR, 1)
                rock.Bond = Round(rock.Bond, 0)
            End If

            ' other rockMass variables
            rock.gd = rock.gt
            rock.BondConcreteWalls = rock.Bond
            rock.BondNails = rock.Bond * 0.5
            rock.nOCR = 1
            ' These use FR in degrees before any unit conversion. For FR=40, KoNC = 1 − 0.643 =
            ' 0.357. The constant-volume coefficients are the same as the peak ones.
            rock.KoNC = 1 - Sin(RAD(rock.FR))
            rock.KaP = Rankine_Ka(rock.FR, False)
            rock.KpP = Rankine_Kp(rock.FR, False)
            rock.KaCV = rock.KaP
            rock.KpCV = rock.KpP
            rock.rEur = 2
            rock.OCR = 1

            ' Conversion runs after every derived value is set, so the whole object is converted
            ' at once. Dimensionless coefficients are computed before it and don't depend on the
            ' target system.
            If MyI.UnitSystem <> 1 Then
                ' us to SI
                Dim UC As UnitConversion
                UC = MOD_UnitConversions.DetermineUnitConvertor(1, MyI.UnitSystem)
                MODsoils.ModifyUnits_Soil(rock, UC, True)
            End If
            Return rock
        End Function

        ''' <summary>
        ''' Soil is a class, so ByVal still passes the same object. It is changed in place and
        ''' returned. A strength outside 0 to 4 matches no case and leaves every strength field as
        ''' the constructor set it.
        ''' </summary>
        Private Shared Function AssignStrengthParameters(ByVal rock As Soil, ByVal strength As Integer, ByVal baseE As Double, ByVal maxE As Double, ByVal baseK As Double, ByVal baseFR As Double, ByVal baseGSI As Double, ByVal baseSci As Double, ByVal baseMi As Double) As Soil
            Select Case strength
                ' Grades scale the group bases. E goes from ×0.25 to ×2, FR from −10 to +10,
                ' permeability from ×10 to ×0.1, GSI from −20 to +10, sci from ×0.25 to ×2 and mi
                ' from ×0.8 to ×1.2. The c, Bond, Dhb, m_HB, s_HB and RQD values are fixed per
                ' grade whatever the group. RockQu always mirrors sci.
                Case 0 ' Very weak
                    rock.E = baseE * 0.25
                    rock.c = 250
                    rock.FR = baseFR - 10
                    rock.Kx = baseK * 10
                    rock.Kz = baseK * 10
                    rock.Bond = 50
                    rock.GSI = baseGSI - 20
                    rock.sci = baseSci * 0.25
                    rock.mi = baseMi * 0.8
                    rock.Dhb = 0.8
                    rock.m_HB = 0.3
                    rock.s_HB = 0.0001
                    rock.RQD = 10
                    rock.RockQu = rock.sci
                Case 1 ' Weak
                    rock.E = baseE * 0.5
                    rock.c = 500
                    rock.FR = baseFR - 5
                    rock.Kx = baseK * 5
                    rock.Kz = baseK * 5
                    rock.Bond = 100
                    rock.GSI = baseGSI - 10
                    rock.sci = baseSci * 0.5
                    rock.mi = baseMi * 0.9
                    rock.Dhb = 0.6
                    rock.m_HB = 0.5
                    rock.s_HB = 0.001
                    rock.RQD = 30
                    rock.RockQu = rock.sci
                Case 2 ' Medium strength
                    rock.E = baseE * 1
                    rock.c = 1000
                    rock.FR = baseFR
                    rock.Kx = baseK
                    rock.Kz = baseK
                    rock.Bond = 250
                    rock.GSI = baseGSI
                    rock.sci = baseSci
                    rock.mi = baseMi
                    rock.Dhb = 0.4
                    rock.m_HB = 1.0
                    rock.s_HB = 0.005
                    rock.RQD = 50
                    rock.RockQu = rock.sci
                ' Example: a strong granite has E = 3000·1.5 = 4500, FR = 45+5 = 50, GSI = 65 and
                ' sci = 30·20.885·1.5 = 939.825.
                Case 3 ' Strong
                    rock.E = baseE * 1.5
                    rock.c = 1500
                    rock.FR = baseFR + 5
                    rock.Kx = baseK * 0.5
                    rock.Kz = baseK * 0.5
                    rock.Bond = 500
                    rock.GSI = baseGSI + 5
                    rock.sci = baseSci * 1.5
                    rock.mi = baseMi * 1.1
                    rock.Dhb = 0.3
                    rock.m_HB = 2.0
                    rock.s_HB = 0.01
                    rock.RQD = 75
                    rock.RockQu = rock.sci
                Case 4 ' Very strong
                    rock.E = baseE * 2
                    rock.c = 2000
                    rock.FR = baseFR + 10
                    rock.Kx = baseK * 0.1
                    rock.Kz = baseK * 0.1
                    rock.Bond = 1000
                    rock.GSI = baseGSI + 10
                    rock.sci = baseSci * 2
                    rock.mi = baseMi * 1.2
                    rock.Dhb = 0.1
                    rock.m_HB = 3.0
                    rock.s_HB = 0.02
                    rock.RQD = 90
                    rock.RockQu = rock.sci
            End Select
            Return rock
        End Function


        ''' <summary>
        ''' Uses no instance state. Codes without a case, such as -1, 12, 19 to 22, 27, 29 and 30,
        ''' get the default colour, so carbonates like Dolomite and Chalk share it.
        ''' </summary>
        Public Function GetRockTypeColor(ByVal rockType As Integer) As Color
            Select Case rockType
                Case 0 : Return Color.FromArgb(255, 240, 200) ' Limestone - Light Cream
                Case 1 : Return Color.FromArgb(250, 235, 215) ' Marble - Off White
                Case 2 : Return Color.FromArgb(220, 200, 170) ' Mudstone - Gray Brown
                Case 3 : Return Color.FromArgb(230, 210, 180) ' Siltstone - Very Light Brown
                Case 4 : Return Color.FromArgb(200, 180, 160) ' Shale - Medium Gray
                Case 5 : Return Color.FromArgb(190, 170, 140) ' Slate - Gray Blue
                Case 6 : Return Color.FromArgb(255, 220, 170) ' Sandstone - Buff
                Case 7 : Return Color.FromArgb(230, 220, 190) ' Quartzite - White
                Case 8 : Return Color.FromArgb(210, 190, 160) ' Andesite - Brown Gray
                Case 9 : Return Color.FromArgb(220, 190, 170) ' Dolerite - Green Gray
                Case 10 : Return Color.FromArgb(225, 200, 180) ' Diabase - Green Black
                Case 11 : Return Color.FromArgb(255, 210, 180) ' Rhyolite - Flesh-colored
                Case 28 : Return Color.FromArgb(240, 200, 170) ' Tuff - Flesh-colored
                Case 26 : Return Color.FromArgb(200, 180, 160) ' Basalt - Gray Black
                Case 13 : Return Color.FromArgb(220, 190, 180) ' Gabbro - Gray
                Case 15 : Return Color.FromArgb(250, 215, 185) ' Granite - Cream, light brown, or gray
                Case 33 : Return Color.FromArgb(240, 210, 190) ' Diorite - Gray-brown to black colored
                Case 17 : Return Color.FromArgb(235, 215, 190) ' Quartz Diorite - Grayish
                Case 32 : Return Color.FromArgb(245, 220, 195) ' Syenite - Gray, cream, or pink colored
                Case 31 : Return Color.FromArgb(190, 200, 160) ' Peridotite - Dark green to Black
                Case 14 : Return Color.FromArgb(235, 215, 185) ' Gneiss
                Case 23 : Return Color.FromArgb(230, 200, 175) ' Schist
                Case 24 : Return Color.FromArgb(210, 190, 160) ' Phyllite
                Case 25 : Return Color.FromArgb(225, 200, 170) ' Migmatite
                Case 34 : Return Color.FromArgb(200, 180, 160) ' Amphibolite
                Case 16 : Return Color.FromArgb(230, 210, 180) ' Rorite 
                Case 18 : Return Color.FromArgb(220, 200, 170) ' Woodbine Shale
                Case Else : Return Color.FromArgb(230, 220, 200) ' Default color
            End Select
        End Function
    End Class
End Module
End Namespace
