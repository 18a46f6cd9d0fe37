' Checks a steel strut's connection to a beam or base plate. CalculateConnection is the entry
' point: it moves the connection and load into unit system 1 when the project uses another system,
' then sets weld strengths, the bearing length and the flange forces, runs the design routine
' chosen by DesignCode, and converts everything back. DeterminePbf first runs
' CalculateEffectiveStrutI, which writes the effective area, inertias and fibre distances into
' RES, and the four Pbf functions then read those RES fields, so that order must be kept. Each Pbf
' function averages axial-plus-bending stresses at four flange points and turns the average into a
' force by multiplying it by a flange area.
Imports OpenTK
Imports System.Linq
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SteelConnectionData
Imports DEEPEX2014.MOD_SteelColumns
Imports DEEPEX2014.MOD_UnitConversions
Namespace DEEPEX2014
Partial Module MOD_SteelConnectionCalculator
    Partial Public Class SteelConnectionCalculator

        ''' <summary>
        ''' Selects the design path in CalculateConnection and the flange force multiplier in
        ''' DeterminePbf; the default 3 is DesignCode_AISC_360_16_ALL.
        ''' </summary>
        Public DesignCode As Integer = 3
        Public WeldDesignMode As Integer

        ''' <summary>
        ''' Design code identifiers compared against DesignCode; the two AISC 360-16 values run the
        ''' same routine with a different final flag.
        ''' </summary>
        Public Const DesignCode_ASD_1989 = 0
        Public Const DesignCode_LRFD_2nd = 1
        Public Const DesignCode_LRFD_13th = 2
        Public Const DesignCode_AISC_360_16_ALL = 3
        Public Const DesignCode_AISC_360_16_ULT = 4
        Public Const DesignCode_BS_EN = 5

        Public ForceFullWidthStiffeners As Boolean = True
        Public ForceFullHeightStiffeners As Boolean = True

        ''' <summary>
        ''' Builds an equation label by appending n directly, so n = 3 gives "ASD K1-3".
        ''' </summary>
        Public Shared Function ASDequationName(ByRef n As Integer) As String

            Return "ASD K1-" & n

        End Function

        ''' <summary>
        ''' Maps an equation index to its LRFD label, where indices 5 and 6 share number 5 with
        ''' suffixes a and b and every later index moves down by one.
        ''' </summary>
        Public Shared Function LRFDequationName(ByRef n As Integer) As String

            If n < 5 Then Return "LRFD K1-" & n

            ' The subtraction binds tighter than &, so n - 1 is computed first and n = 7 gives
            ' "LRFD K1-6".
            If n >= 7 Then Return "LRFD K1-" & n - 1

            Select Case n
                Case 5
                    Return "LRFD K1-5a"

                Case 6
                    Return "LRFD K1-5b"

            End Select

            Return ""

        End Function

        ''' <summary>
        ''' C and MyL are converted in place, and the conversion is reversed at the end, so callers
        ''' get them back in project units; RES is filled while in unit system 1 and is converted
        ''' only on the way out.
        ''' </summary>
        Public Sub CalculateConnection(ByRef C As SteelConnection, ByRef RES As SteelConnectionResults, MyL As BeamLoad, ByRef MyI As ProjectInformation)

            ' The flag stays False until the design routine returns, so any code that reads it
            ' during the run sees the connection as not yet calculated.
            IsCalculated = False

            ' Unit system 1 is the system that all the formulas below work in; any larger value is
            ' converted into it first.
            If MyI.UnitSystem > 1 Then

                Dim MyCv As UnitConversion = DetermineUnitConvertor(MyI.UnitSystem, 1)
                C.ModifyUnits(MyCv, False)
                ModifyUnits_BeamLoad(MyL, MyCv, False)

            End If

            ' These three steps fill RES with weld strengths, Nbear and the flange forces that the
            ' design routines rely on, so they must run before the Select Case.
            WeldStrength(C, RES)
            DetermineNbearing(C, RES)
            DeterminePbf(C, RES, MyL)

            ' The two AISC 360-16 codes call the same routine, passing True for the ALL variant
            ' and False for the ULT variant.
            Select Case DesignCode

                Case DesignCode_ASD_1989

                    DesignASD(C, RES, MyL)
                Case DesignCode_LRFD_2nd

                    DesignLRFD(C, RES, MyL)
                Case DesignCode_LRFD_13th

                    DesignLRFD_13(C, RES, MyL)
                Case DesignCode_AISC_360_16_ALL

                    DesignAISC_360_16(C, RES, MyL, True)
                Case DesignCode_AISC_360_16_ULT

                    DesignAISC_360_16(C, RES, MyL, False)

            End Select

            IsCalculated = True

            ' Reverses the earlier conversion with a convertor built from 1 to the project system,
            ' and this time also converts RES.
            If MyI.UnitSystem > 1 Then

                Dim MyCv As UnitConversion = DetermineUnitConvertor(1, MyI.UnitSystem)
                C.ModifyUnits(MyCv, False)
                ModifyUnits_BeamLoad(MyL, MyCv, False)
                RES.ModifyUnits(MyCv, False)

            End If

        End Sub

        ''' <summary>
        ''' Finds the part of the strut section that actually bears on the beam or base plate and
        ''' stores its area, both inertias and the extreme fibre distances in RES for the Pbf
        ''' functions.
        ''' </summary>
        Public Sub CalculateEffectiveStrutI(ByRef C As SteelConnection, ByRef RES As SteelConnectionResults)

            Dim IxSt As Double
            Dim IzSt As Double

            ' The Use flags are multiplied in, so a cleared flag gives a zero angle; only cosines
            ' of these angles are used, so their sign has no effect.
            Dim Alpha As Double = CDbl(C.UseStrutAngleAA) * C.StrutAngleAA * Math.PI / 180
            Dim Beta As Double = CDbl(C.UseStrutAngleBB) * C.StrutAngleBB * Math.PI / 180

            Dim bfEff As Double
            Dim twEff As Double

            ' A cut made at angle Beta widens the flange and web in plan by 1/cos(Beta); for
            ' example, a flange 10 wide cut at 60 degrees becomes 20 wide.
            bfEff = C.Strut.bf / Math.Cos(Beta)
            twEff = C.Strut.tw / Math.Cos(Beta)

            Dim DEff As Double
            Dim tfEff As Double

            ' Depth and flange thickness grow the same way with Alpha, and Dw below is the
            ' resulting clear web height between the flanges.
            DEff = C.Strut.D / Math.Cos(Alpha)
            tfEff = C.Strut.tf / Math.Cos(Alpha)

            Dim Dw As Double

            Dw = DEff - 2 * tfEff

            ' I-section inertias: the full rectangle minus the two voids beside the web for IxSt,
            ' and two flange strips plus the thin web for IzSt; with bf 10, tw 0.5, D 12 and tf 1,
            ' IxSt is 1440 - 791.67 = 648.33.
            IxSt = bfEff * DEff ^ 3 / 12 - Dw ^ 3 * (bfEff - twEff) / 12
            IzSt = 2 * tfEff * bfEff ^ 3 / 12 + Dw * twEff ^ 3 / 12

            Dim Ast As Double

            ' The area scales with both angles at once because the cut plane is tilted in both
            ' directions.
            Ast = C.Strut.A / (Math.Cos(Alpha) * Math.Cos(Beta))

            Dim ZeroWeb As Boolean

            ' Without a base plate, the strut bears on the beam, so the available bearing width is
            ' the beam depth.
            If C.BasePlateExists = False Then ' for base plate connections, the i is the same for both cases

                Select Case C.StrutAlignment

                    Case 1
                        Dim bfB As Double

                        ' In alignment 1 the strut flanges run across the beam depth, so any
                        ' flange width beyond Beam.D carries no load.
                        bfB = C.Beam.D

                        RES.StrutCz = Math.Min(bfB, bfEff) / 2
                        RES.StrutCx = DEff / 2

                        ' A2 first holds the inertia of the overhanging flange strips about X;
                        ' with bfEff 10, bfB 8, DEff 12 and Dw 10 that is 2 * (1728 - 1000) / 12 =
                        ' 121.33, then the overhanging area 2 * tfEff * 2 = 4 for tfEff 1.
                        If bfEff > bfB Then

                            ' remove the excess flanges of the strut under the bream flanges
                            ' must be rectangular

                            Dim A2 As Double
                            Dim I2 As Double

                            A2 = (bfEff - bfB) * (DEff ^ 3 - Dw ^ 3) / 12
                            IxSt = IxSt - A2

                            I2 = 2 * tfEff * (bfEff ^ 3 - bfB ^ 3) / 12
                            IzSt = IzSt - I2
                            A2 = 2 * tfEff * (bfEff - bfB)
                            Ast = Ast - A2
                        End If

                        ' When IgnoreWeb is False, the web's area and inertia are taken out here,
                        ' and the Pbf functions instead add P/4 directly to the flange force.
                        ZeroWeb = C.IgnoreWeb
                        If ZeroWeb = False Then

                            Ast = Ast - twEff * (DEff - 2 * tfEff)

                            IxSt = IxSt - twEff * (DEff - 2 * tfEff) ^ 3 / 12
                            IzSt = IzSt - (DEff - 2 * tfEff) * twEff ^ 3 / 12

                        End If

                        RES.StrutIefZ = IzSt
                        RES.StrutIefX = IxSt
                        RES.StrutAef = Ast

                    ' In alignment 2 the strut is turned so that its depth runs across the bearing
                    ' width, which makes DEff the dimension compared with bfB.
                    Case 2
                        Dim bfB As Double

                        bfB = C.Beam.D

                        RES.StrutCz = Math.Min(bfB, DEff) / 2
                        RES.StrutCx = bfEff / 2

                        ' When the bearing width cuts through the flanges but clears the web, the
                        ' outer flange arms beyond bfB are removed as rectangles, and the web is
                        ' then always removed as well.
                        If DEff > bfB And Dw < bfB Then

                            ' remove the arms to the sides
                            ' this is rectangular

                            Dim A2 As Double
                            Dim I2 As Double

                            I2 = (DEff ^ 3 - bfB ^ 3) * bfEff / 12
                            IxSt = IxSt - I2

                            I2 = (DEff - bfB) * bfEff ^ 3 / 12
                            IzSt = IzSt - I2

                            A2 = (DEff - bfB) * bfEff
                            Ast = Ast - A2
                            Ast = Ast - twEff * (DEff - 2 * tfEff)

                            IxSt = IxSt - twEff * (DEff - 2 * tfEff) ^ 3 / 12
                            IzSt = IzSt - (DEff - 2 * tfEff) * twEff ^ 3 / 12

                        End If

                        ' When the bearing width falls within the clear web height, only a web
                        ' strip bfB long bears, so the section is replaced by that rectangle and
                        ' StrutCx becomes the full web thickness.
                        If DEff > bfB And Dw >= bfB Then

                            IxSt = twEff * bfB ^ 3 / 12
                            IzSt = bfB * twEff ^ 3 / 12

                            Ast = bfB * twEff

                            RES.StrutCx = twEff

                            ZeroWeb = C.IgnoreWeb
                            If ZeroWeb = False Then RES.TextWarnings.Add("The Web Can Not Be Ignored in the force Calculations")

                        End If

                        ' The axes are stored swapped because the strut's strong axis lies along
                        ' the connection's Z direction in this alignment.
                        RES.StrutIefZ = IxSt
                        RES.StrutIefX = IzSt
                        RES.StrutAef = Ast

                    Case 3
                    Case 4
                End Select
            End If

            ' The base plate path repeats the beam path with the plate width B as the bearing
            ' width.
            If C.BasePlateExists = True Then

                Select Case C.StrutAlignment

                    Case 1
                        Dim bfB As Double

                        bfB = C.BasePlate.B

                        RES.StrutCz = Math.Min(bfB, bfEff) / 2
                        RES.StrutCx = DEff / 2

                        If bfEff > bfB Then

                            ' remove the excess flanges of the strut under the bream flanges
                            ' must be rectangular

                            Dim A2 As Double
                            Dim I2 As Double

                            A2 = (bfEff - bfB) * (DEff ^ 3 - Dw ^ 3) / 12
                            IxSt = IxSt - A2

                            I2 = 2 * tfEff * (bfEff ^ 3 - bfB ^ 3) / 12
                            IzSt = IzSt - I2
                            A2 = 2 * tfEff * (bfEff - bfB)
                            Ast = Ast - A2
                        End If

                        ZeroWeb = C.IgnoreWeb
                        If ZeroWeb = False Then

                            Ast = Ast - twEff * (DEff - 2 * tfEff)

                            IxSt = IxSt - twEff * (DEff - 2 * tfEff) ^ 3 / 12
                            IzSt = IzSt - (DEff - 2 * tfEff) * twEff ^ 3 / 12

                        End If

                        RES.StrutIefZ = IzSt
                        RES.StrutIefX = IxSt
                        RES.StrutAef = Ast

                    Case 2
                        Dim bfB As Double

                        bfB = C.BasePlate.B

                        RES.StrutCz = Math.Min(bfB, DEff) / 2
                        RES.StrutCx = bfEff / 2

                        If DEff > bfB And Dw < bfB Then

                            ' remove the arms to the sides
                            ' this is rectangular

                            Dim A2 As Double
                            Dim I2 As Double

                            I2 = (DEff ^ 3 - bfB ^ 3) * bfEff / 12
                            IxSt = IxSt - I2

                            I2 = (DEff - bfB) * bfEff ^ 3 / 12
                            IzSt = IzSt - I2

                            A2 = (DEff - bfB) * bfEff
                            Ast = Ast - A2
                            Ast = Ast - twEff * (DEff - 2 * tfEff)

                            IxSt = IxSt - twEff * (DEff - 2 * tfEff) ^ 3 / 12
                            IzSt = IzSt - (DEff - 2 * tfEff) * twEff ^ 3 / 12

                        End If

                        If DEff > bfB And Dw >= bfB Then

                            IxSt = twEff * bfB ^ 3 / 12
                            IzSt = bfB * twEff ^ 3 / 12

                            Ast = bfB * twEff

                            RES.StrutCx = twEff

                            If C.IgnoreWeb = False Then RES.TextWarnings.Add("The Web Can Not Be Ignored in the force Calculations")

                        End If

                        RES.StrutIefZ = IxSt
                        RES.StrutIefX = IzSt
                        RES.StrutAef = Ast

                    Case 3
                    Case 4
                End Select
            End If

        End Sub

        ''' <summary>
        ''' Sets RES.Nbear, the bearing length, only when BearingMode is 1; for any other mode
        ''' RES.Nbear is not touched here.
        ''' </summary>
        Public Sub DetermineNbearing(ByRef C As SteelConnection, ByRef RES As SteelConnectionResults)

            Dim BetaTw As Double = CDbl(C.UseStrutAngleBB) * C.StrutAngleBB * Math.PI / 180
            Dim AlphaTf As Double = CDbl(C.UseStrutAngleAA) * C.StrutAngleAA * Math.PI / 180

            If C.BearingMode = 1 Then

                If C.BasePlateExists = False And
                    C.UseDoubleWebAngles = False Then

                    Select Case C.StrutAlignment

                        Case 1
                            ' Alignment 1 bears through one flange thickness, lengthened by the
                            ' cut; tf 1 at Alpha 30 degrees gives 1 / 0.866 = 1.155.
                            RES.Nbear = C.Strut.tf / Math.Cos(AlphaTf)
                        Case 2
                            ' Alignment 2 bears through one third of the flange width, which
                            ' matches the bf/3 arm width used in PbfTensionStrut2NoBasePlate.
                            RES.Nbear = C.Strut.bf / (3 * Math.Cos(BetaTw))
                        Case 3
                        Case 4
                    End Select

                End If

                If C.BasePlateExists = True Then

                    ' With a base plate, Nbear comes from NbearBasePlate using the plate
                    ' thickness, and it overrides any value set above.
                    RES.Nbear = NbearBasePlate(C, C.BasePlate.T)

                End If

            Else ' if ignore bearing then we still need a value for N to calculate the bf/2tf limit

            End If

        End Sub

        ''' <summary>
        ''' Sets RES.Pbf, RES.PbfTension and the four RES.Pflange entries. LRFD 2nd edition scales
        ''' by C.ASDPbfMult, and LRFD 13th and both AISC 360-16 codes scale by 1. For any other code
        ''' f stays zero, RES.Pbf becomes zero, and RES.fasd keeps its earlier value.
        ''' </summary>
        Public Sub DeterminePbf(ByRef C As SteelConnection, ByRef RES As SteelConnectionResults, ByRef MyL As BeamLoad)

            Dim f As Double

            Select Case DesignCode
                Case DesignCode_LRFD_2nd

                    f = C.ASDPbfMult
                    RES.fasd = C.ASDPbfMult
                Case DesignCode_LRFD_13th, DesignCode_AISC_360_16_ALL, DesignCode_AISC_360_16_ULT

                    RES.fasd = 1
                    f = 1

            End Select
            ' CalculateEffectiveStrutI must run before the Pbf functions because they read
            ' StrutIefX, StrutIefZ, StrutAef, StrutCx and StrutCz from RES.
            If C.BasePlateExists = False And
                    C.UseDoubleWebAngles = False Then

                CalculateEffectiveStrutI(C, RES)

                Select Case C.StrutAlignment

                    Case 1

                        ' The per-flange force is doubled to give the total, and the multiplier
                        ' argument of 1 selects the side where weak-axis bending adds to
                        ' strong-axis bending.
                        RES.PbfTension = RES.fasd * 2 * PbfTensionStrut1NoBasePlate(C, 1, RES, MyL)
                        RES.Pbf = f * 2 * PbfCompressionStrut1NoBasePlate(C, 1, RES, MyL)

                        ' Entries 1 and 2 are compression and entries 3 and 4 are tension, each
                        ' with the weak-axis term added (+1) and subtracted (-1), and none of them
                        ' is multiplied by f or fasd.
                        RES.Pflange(1) = PbfCompressionStrut1NoBasePlate(C, 1, RES, MyL)
                        RES.Pflange(2) = PbfCompressionStrut1NoBasePlate(C, -1, RES, MyL)
                        RES.Pflange(3) = PbfTensionStrut1NoBasePlate(C, 1, RES, MyL)
                        RES.Pflange(4) = PbfTensionStrut1NoBasePlate(C, -1, RES, MyL)

                    Case 2

                        RES.PbfTension = RES.fasd * 2 * PbfTensionStrut2NoBasePlate(C, 1, RES, MyL)
                        RES.Pbf = f * 2 * PbfCompressionStrut2NoBasePlate(C, 1, RES, MyL)

                        RES.Pflange(1) = PbfCompressionStrut2NoBasePlate(C, 1, RES, MyL)
                        RES.Pflange(2) = PbfCompressionStrut2NoBasePlate(C, -1, RES, MyL)
                        RES.Pflange(3) = PbfTensionStrut2NoBasePlate(C, 1, RES, MyL)
                        RES.Pflange(4) = PbfTensionStrut2NoBasePlate(C, -1, RES, MyL)


                End Select

            End If
            ' The same force functions are used with a base plate; the only difference is that
            ' CalculateEffectiveStrutI has used the plate width as the bearing width.
            If C.BasePlateExists = True Then

                CalculateEffectiveStrutI(C, RES)

                Select Case C.StrutAlignment

                    Case 1
                        RES.PbfTension = RES.fasd * 2 * PbfTensionStrut1NoBasePlate(C, 1, RES, MyL)
                        RES.Pbf = f * 2 * PbfCompressionStrut1NoBasePlate(C, 1, RES, MyL)

                        RES.Pflange(1) = PbfCompressionStrut1NoBasePlate(C, 1, RES, MyL)
                        RES.Pflange(2) = PbfCompressionStrut1NoBasePlate(C, -1, RES, MyL)
                        RES.Pflange(3) = PbfTensionStrut1NoBasePlate(C, 1, RES, MyL)
                        RES.Pflange(4) = PbfTensionStrut1NoBasePlate(C, -1, RES, MyL)

                    Case 2
                        RES.PbfTension = RES.fasd * 2 * PbfTensionStrut2NoBasePlate(C, 1, RES, MyL)
                        RES.Pbf = f * 2 * PbfCompressionStrut2NoBasePlate(C, 1, RES, MyL)

                        RES.Pflange(1) = PbfCompressionStrut2NoBasePlate(C, 1, RES, MyL)
                        RES.Pflange(2) = PbfCompressionStrut2NoBasePlate(C, -1, RES, MyL)
                        RES.Pflange(3) = PbfTensionStrut2NoBasePlate(C, 1, RES, MyL)
                        RES.Pflange(4) = PbfTensionStrut2NoBasePlate(C, -1, RES, MyL)

                End Select

            End If
        End Sub

        ''' <summary>
        ''' Returns the tension force on one flange in alignment 1, computed as the mean of four
        ''' corner stresses times the flange thickness times cz. MyyMULT is +1 or -1 and flips the
        ''' weak-axis term to select a side.
        ''' </summary>
        Public Function PbfTensionStrut1NoBasePlate(ByRef C As SteelConnection, ByVal MyyMULT As Double, ByRef RES As SteelConnectionResults, ByRef MyL As BeamLoad)

            Dim M As Double
            Dim My As Double

            ' Both moments are multiplied by 12 before being divided by inertias.
            M = 12 * MyL.Mx
            My = 12 * MyL.Myy

            Dim Ix As Double
            Dim Iz As Double
            Dim cx As Double
            Dim cz As Double
            Dim cL As Double

            Ix = RES.StrutIefX
            Iz = RES.StrutIefZ

            cx = RES.StrutCx
            cz = RES.StrutCz

            Dim alpha As Double

            alpha = CDbl(C.UseStrutAngleAA) * C.StrutAngleAA * Math.PI / 180
            ' cL is the distance to the inner face of the flange, while cx is the distance to the
            ' outer face.
            cL = RES.StrutCx - C.Strut.tf / Math.Cos(alpha)

            Dim TopLeft As Double
            Dim TopRight As Double
            Dim BotLeft As Double
            Dim BotRight As Double

            ' Tension corners subtract both bending terms from P/A. For example, with P/A 5,
            ' strong-axis terms 3 (outer) and 2 (inner) and weak-axis term 1, the corners are 1,
            ' 2, 3 and 2, giving a mean of 2.
            TopLeft = (MyL.P / RES.StrutAef - Math.Abs(M) * cx / Ix - MyyMULT * Math.Abs(My) * cz / Iz)
            TopRight = (MyL.P / RES.StrutAef - Math.Abs(M) * cx / Ix)
            BotLeft = (MyL.P / RES.StrutAef - Math.Abs(M) * cL / Ix)
            BotRight = (MyL.P / RES.StrutAef - Math.Abs(M) * cL / Ix - MyyMULT * Math.Abs(My) * cz / Iz)

            ' With the web kept, the axial term is dropped from the corners and added back later
            ' as P/4.
            If C.IgnoreWeb = False Then
                TopLeft = (-Math.Abs(M) * cx / Ix - MyyMULT * Math.Abs(My) * cz / Iz)
                TopRight = (-Math.Abs(M) * cx / Ix)
                BotLeft = (-Math.Abs(M) * cL / Ix)
                BotRight = (-Math.Abs(M) * cL / Ix - MyyMULT * Math.Abs(My) * cz / Iz)

            End If

            Dim Pbf As Double

            ' Continuing the example with a flange thickness of 1 and cz 4, the force is 2 * 1 * 4
            ' = 8.
            Pbf = (TopLeft + TopRight + BotLeft + BotRight) / 4 * (C.Strut.tf / Math.Cos(alpha)) * cz
            ' the quarter bit is if the flange is considered to be a cable through the middle of the flange, then
            ' one quarter of the full force is from the tension flanges, and
            ' one quarter of the full force is from the compression flanges

            If C.IgnoreWeb = False Then
                ' This is the axial share added back when the web is not ignored, matching the P/A
                ' term that was removed from the corner stresses.
                Pbf = MyL.P / 4 + Pbf

            End If
            Return Pbf

        End Function

        ''' <summary>
        ''' Mirrors the tension function with bending added to P/A. In the same example, the corners
        ''' are 9, 8, 7 and 8, the mean is 8, and the force is 8 * 1 * 4 = 32.
        ''' </summary>
        Public Function PbfCompressionStrut1NoBasePlate(ByRef C As SteelConnection, ByVal MYMult As Double, ByRef RES As SteelConnectionResults, ByRef MyL As BeamLoad)

            Dim M As Double
            Dim My As Double

            M = 12 * MyL.Mx
            My = 12 * MyL.Myy

            Dim Ix As Double
            Dim Iz As Double
            Dim cx As Double
            Dim cz As Double
            Dim cL As Double
            Dim Alpha As Double
            Dim Beta As Double

            Ix = RES.StrutIefX
            Iz = RES.StrutIefZ

            cx = RES.StrutCx
            cz = RES.StrutCz

            Alpha = CDbl(C.UseStrutAngleAA) * C.StrutAngleAA * Math.PI / 180
            Beta = CDbl(C.UseStrutAngleBB) * C.StrutAngleBB * Math.PI / 180

            cL = RES.StrutCx - C.Strut.tf / Math.Cos(Alpha)

            Dim TopLeft As Double
            Dim TopRight As Double
            Dim BotLeft As Double
            Dim BotRight As Double

            TopLeft = (MyL.P / RES.StrutAef + Math.Abs(M) * cx / Ix + MYMult * Math.Abs(My) * cz / Iz)
            TopRight = (MyL.P / RES.StrutAef + Math.Abs(M) * cx / Ix)
            BotLeft = (MyL.P / RES.StrutAef + Math.Abs(M) * cL / Ix)
            BotRight = (MyL.P / RES.StrutAef + Math.Abs(M) * cL / Ix + MYMult * Math.Abs(My) * cz / Iz)

            ' With the web kept, the corners carry bending only, and P/4 is added after averaging.
            If C.IgnoreWeb = False Then

                TopLeft = (Math.Abs(M) * cx / Ix + MYMult * Math.Abs(My) * cz / Iz)
                TopRight = (Math.Abs(M) * cx / Ix)
                BotLeft = (Math.Abs(M) * cL / Ix)
                BotRight = (Math.Abs(M) * cL / Ix + MYMult * Math.Abs(My) * cz / Iz)

            End If

            Dim Pbf As Double

            Pbf = (TopLeft + TopRight + BotLeft + BotRight) / 4 * (C.Strut.tf / Math.Cos(Alpha)) * cz
            ' the quarter bit is if the flange is considered to be a cable through the middle of the flange, then
            ' one quarter of the full force is from the tension flanges, and
            ' one quarter of the full force is from the compression flanges

            If C.IgnoreWeb = False Then

                Pbf = Pbf + MyL.P / 4

            End If

            Return Pbf

        End Function

        ''' <summary>
        ''' Returns the tension force for alignment 2, where the roles of the axes are swapped, so
        ''' My acts with cz and Iz and Mx acts with cx and Ix.
        ''' </summary>
        Public Function PbfTensionStrut2NoBasePlate(ByRef C As SteelConnection, ByVal MyyMULT As Double, ByRef RES As SteelConnectionResults, ByRef MyL As BeamLoad)

            Dim M As Double
            Dim My As Double

            My = 12 * MyL.Myy
            M = 12 * MyL.Mx

            Dim Iz As Double
            Dim Ix As Double
            Dim cx As Double
            Dim cz As Double
            Dim cL As Double
            Dim Alpha As Double
            Dim Beta As Double

            Iz = RES.StrutIefZ
            Ix = RES.StrutIefX

            cz = RES.StrutCz
            cx = RES.StrutCx

            Alpha = CDbl(C.UseStrutAngleAA) * C.StrutAngleAA * Math.PI / 180
            Beta = CDbl(C.UseStrutAngleBB) * C.StrutAngleBB * Math.PI / 180

            ' cL is half the clear web height, and comparing it with half the beam flange width
            ' decides whether the web lies within the flange.
            cL = (C.Strut.D / 2 - C.Strut.tf) / Math.Cos(Alpha)

            Dim PbfarmOnFirstL As Double
            Dim PbfarmOnFirstR As Double
            Dim PbfarmOnFirstSL As Double
            Dim PbfarmOnFirstSR As Double
            Dim PfirstL As Double

            ' When the web fits within the beam flange, two estimates are made and the smaller one
            ' is kept.
            If cL < C.Beam.bf / 2 Then

                PbfarmOnFirstL = (MyL.P / RES.StrutAef - Math.Abs(My) * cz / Iz - MyyMULT * Math.Abs(M) * cx / Ix)
                PbfarmOnFirstR = (MyL.P / RES.StrutAef - Math.Abs(My) * cz / Iz)
                PbfarmOnFirstSL = (MyL.P / RES.StrutAef - Math.Abs(My) * cL / Iz)
                PbfarmOnFirstSR = (MyL.P / RES.StrutAef - Math.Abs(My) * cL / Iz - MyyMULT * Math.Abs(M) * cx / Ix)

                ' The first estimate treats two flange arms, each bf/3 wide, as loaded by the four
                ' corner stresses averaged together.
                PfirstL = 2 * (PbfarmOnFirstL + PbfarmOnFirstR + PbfarmOnFirstSL + PbfarmOnFirstSR) / 4 * (C.Strut.tf / Math.Cos(Alpha)) * (C.Strut.bf / Math.Cos(Beta) / 3)

                ' The second estimate places the strong-axis term at cx/6 with both signs on one
                ' arm, and then adds a web strip cL long loaded by the mean of the stresses at its
                ' two ends.
                PbfarmOnFirstL = (MyL.P / RES.StrutAef - Math.Abs(My) * cz / Iz - Math.Abs(M) * (cx / 6) / Ix)
                PbfarmOnFirstR = (MyL.P / RES.StrutAef - Math.Abs(My) * cz / Iz + Math.Abs(M) * (cx / 6) / Ix)
                PbfarmOnFirstSL = (MyL.P / RES.StrutAef - Math.Abs(My) * cL / Iz - Math.Abs(M) * (cx / 6) / Ix)
                PbfarmOnFirstSR = (MyL.P / RES.StrutAef - Math.Abs(My) * cL / Iz + Math.Abs(M) * (cx / 6) / Ix)

                Dim Pflange As Double
                Pflange = (PbfarmOnFirstL + PbfarmOnFirstR + PbfarmOnFirstSL + PbfarmOnFirstSR) / 4 * (C.Strut.tf / Math.Cos(Alpha)) * (C.Strut.bf / Math.Cos(Beta) / 3)

                PbfarmOnFirstL = (MyL.P / RES.StrutAef - Math.Abs(My) * cL / Iz)
                PbfarmOnFirstR = (MyL.P / RES.StrutAef)
                Pflange = Pflange + (PbfarmOnFirstL + PbfarmOnFirstR) / 2 * cL * (C.Strut.tw / Math.Cos(Beta))
                ' The smaller of the two estimates is returned, so the arm-plus-web model can only
                ' lower the result.
                PfirstL = Math.Min(PfirstL, Pflange)

            End If

            ' When the web reaches past the beam flange, the inner point is moved to the centre
            ' (cL = 0) and no arm width factor is applied.
            If cL >= C.Beam.bf / 2 Then

                ' assume reversal of first point at the end of the flange

                cL = 0
                PbfarmOnFirstL = (MyL.P / RES.StrutAef - Math.Abs(My) * cz / Iz - MyyMULT * Math.Abs(M) * cx / Ix)
                PbfarmOnFirstR = (MyL.P / RES.StrutAef - Math.Abs(My) * cz / Iz)
                PbfarmOnFirstSL = (MyL.P / RES.StrutAef - Math.Abs(My) * cL / Iz)
                PbfarmOnFirstSR = (MyL.P / RES.StrutAef - Math.Abs(My) * cL / Iz - MyyMULT * Math.Abs(M) * cx / Ix)

                ' Here the averaged stress is multiplied only by twice the flange thickness.
                PfirstL = 2 * (PbfarmOnFirstL + PbfarmOnFirstR + PbfarmOnFirstSL + PbfarmOnFirstSR) / 4 * (C.Strut.tf / Math.Cos(Alpha))

            End If

            Return PfirstL
        End Function

        ''' <summary>
        ''' Returns the compression force for alignment 2, or zero when half the clear web height
        ''' reaches half the beam flange width.
        ''' </summary>
        Public Function PbfCompressionStrut2NoBasePlate(ByRef C As SteelConnection, ByVal MyyMult As Double, ByRef RES As SteelConnectionResults, ByRef MyL As BeamLoad)

            Dim M As Double
            Dim My As Double

            My = 12 * MyL.Myy
            M = 12 * MyL.Mx

            Dim Iz As Double
            Dim Ix As Double
            Dim cx As Double
            Dim cz As Double
            Dim cL As Double
            Dim Alpha As Double
            Dim Beta As Double

            Iz = RES.StrutIefZ
            Ix = RES.StrutIefX

            cz = RES.StrutCz
            cx = RES.StrutCx

            Alpha = CDbl(C.UseStrutAngleAA) * C.StrutAngleAA * Math.PI / 180
            Beta = CDbl(C.UseStrutAngleBB) * C.StrutAngleBB * Math.PI / 180

            cL = (C.Strut.D / 2 - C.Strut.tf) / Math.Cos(Alpha)

            Dim PbfarmOnFirstL As Double
            Dim PbfarmOnFirstR As Double
            Dim PbfarmOnFirstSL As Double
            Dim PbfarmOnFirstSR As Double
            Dim PfirstL As Double

            ' Only two of the four points carry bending, and the other two carry P/A alone, so the
            ' mean is lower than in the alignment 1 function.
            If cL < C.Beam.bf / 2 Then

                PbfarmOnFirstL = (MyL.P / RES.StrutAef + Math.Abs(My) * cz / Iz + MyyMult * Math.Abs(M) * cx / Ix)
                PbfarmOnFirstR = (MyL.P / RES.StrutAef)
                PbfarmOnFirstSL = (MyL.P / RES.StrutAef)
                PbfarmOnFirstSR = (MyL.P / RES.StrutAef + Math.Abs(My) * cL / Iz + MyyMult * Math.Abs(M) * cx / Ix)

                ' The average is multiplied by the flange thickness and by cx, which in this
                ' alignment is half the flange width, or the web thickness when only the web
                ' bears.
                PfirstL = (PbfarmOnFirstL + PbfarmOnFirstR + PbfarmOnFirstSL + PbfarmOnFirstSR) / 4 * (C.Strut.tf / Math.Cos(Alpha)) * cx

            End If

            If cL >= C.Beam.bf / 2 Then

                PfirstL = 0

            End If

            Return PfirstL

        End Function

        ''' <summary>
        ''' Sets weld strengths from C.WeldDesignation, where 0 gives 31.5 and 1 gives 36. For any
        ''' other designation the strut values are left as they were, but they are still copied
        ''' below.
        ''' </summary>
        Public Sub WeldStrength(ByRef C As SteelConnection, ByRef RES As SteelConnectionResults)

            Select Case C.WeldDesignation

                Case 0

                    RES.WeldStrengthStrut.fyWelds = 31.499999999999996
                    ' The line value is fyWelds * 0.707 / 16; for example, 36 gives 1.59075 and
                    ' 31.5 gives 1.39190625.
                    RES.WeldStrengthStrut.fyWeldsL = RES.WeldStrengthStrut.fyWelds * 0.707 / 16

                    RES.WeldStrength.faWelds = 0.928
                    RES.WeldStrength.faWelds = 14.848

                Case 1

                    RES.WeldStrengthStrut.fyWelds = 36
                    RES.WeldStrengthStrut.fyWeldsL = RES.WeldStrengthStrut.fyWelds * 0.707 / 16

                    RES.WeldStrength.faWelds = 1.0605714285714287
                    RES.WeldStrength.faWelds = 16.96914285714286

                Case Else
            End Select

            ' The connection weld strength always takes the strut values, so both stay equal after
            ' this call.
            RES.WeldStrength.fyWelds = RES.WeldStrengthStrut.fyWelds
            RES.WeldStrength.fyWeldsL = RES.WeldStrengthStrut.fyWeldsL

        End Sub

        End Class

    End Module
End Namespace
