' Computes the ultimate geotechnical compression and tension capacity of one helical plate from
' SPT blow counts. It finds the soil and the effective vertical stress at the plate. It then asks
' the SPT record for a low bearing pressure over a depth window below the plate for compression
' and above it for tension, and multiplies both pressures by the plate area. Results go into the
' plate result arrays indexed by MyN and into the XML report. Q1T returns the tension capacity by
' reference, alongside the compression value that is returned.
Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis
    Partial Public Class PileAnalysisCalculator


        Public Function CalculatePlateCapGEO_ULT_SPT(ByRef P As HelicPlateResults, ByRef MyN As Integer, ByRef ST As Stage, ByRef GWT As GroundWater, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS1 As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef SP As Helical_Pile, ByRef SPTrec As SPT_Record, ByRef SPTbearingAssume As SPT_Bearing_Analysis, ByRef Q1T As Double, ByRef MyXL As MyXML_Result, ByRef MyDES As String, ByRef HA As Helical_Analysis_Settings, ByRef P3 As Project3D_Deep) As Double

            Q1T = 0

            Dim FRI As Soil
            ' Default divisors apply when UnitSystem is below 2; otherwise the project's own
            ' conversion factors replace them, and cohesion is divided by UnitC.
            Dim UnitC As Double = 1000
            Dim UnitLD As Double = 12
            If DS1.ProjectInfo.UnitSystem >= 2 Then
                UnitC = DS1.ProjectInfo.ConvC
                UnitLD = DS1.ProjectInfo.ConvLD
            End If

            Dim f_UT_SK_1 As Double
            Dim P_TIP As Double
            Dim f1, f2 As Double
            Dim SuccessRate, SuccessRateTens As Double

            FRI = SoilAt_XYZ(MyN, P.X, P.Z, DS1, MyB, MySoils, tempUserCode, False, UseCustomLineMode, False, False, P3.Slabs, P3, 0)

            Dim C = FRI.c / UnitC
            Dim FRIC As Double = FRI.FR * Math.PI / 180
            Try


                ' The soil found at the plate is kept here so the success rate can be attached to
                ' it at the end.
                P.MySL(MyN) = FRI

            Catch ex As Exception

            End Try


            Dim PORE_PU As Double
            PORE_PU = Water_UatXYZ(MyN, DS1, P.X, P.Z, 0, DS1.ProjectInfo)


            Dim MIN_EL As Double
            MIN_EL = Water_EL(MyN, P.X, DS1, 0, DS1.Staging(0).S(MyN))


            ' The window extends 2 plate diameters, or 1.5 for helical piles; for example, P.D 0.3
            ' with ConvDX 1 on a helical pile gives dist 0.45.
            Dim D As Double
            D = 2
            If SP.isHelical Then D = 1.5
            Dim dist As Double
            dist = P.D * DS1.ProjectInfo.ConvDX * (D)

            ' P_TIP is the effective vertical stress at the plate elevation and is used below as
            ' the divisor for the bearing ratio.
            P_TIP = SVE(P3.Slabs, MyN, P.X, P.Z, MIN_EL, PORE_PU, MyB, True, DS1.ProjectInfo.UnitSystem, MySoils, DS1, True, UseCustomLineMode, MOD_SoilCodes.SoilCodes(0), False, P3)
            MyXL.Add_SimpleText("For compression: Examine SPT blow counts from El. " & Math.Round(P.Z, 3) & DS1.ProjectInfo.UnitL & " to El. " & Math.Round(P.Z - dist, 3) & DS1.ProjectInfo.UnitL)
            Dim B_Blow, f_blow, T_blow As Double
            ' A positive dist scans downward from P.Z; T_blow and f_blow come back by reference
            ' and are stored later as Esoil and Gsoil.
            B_Blow = SPTrec.GetLowBearingPressure(MyN, DS1, ST, MyB, MySoils, tempUserCode, SPTbearingAssume, P.Z, P.X, 2, dist, UseCustomLineMode, True, T_blow, f_blow, P.MyNSPT(MyN), MyXL, SP.PileInstallMethod, SuccessRate, HA, P3)


            MyXL.Add_SimpleText("For tension: Examine SPT blow counts from El. " & Math.Round(P.Z, 3) & DS1.ProjectInfo.UnitL & " to El. " & Math.Round(P.Z + dist, 3) & DS1.ProjectInfo.UnitL)


            ' A negative dist makes the same call scan upward, giving the tension pressure.
            Q1T = SPTrec.GetLowBearingPressure(MyN, DS1, ST, MyB, MySoils, tempUserCode, SPTbearingAssume, P.Z, P.X, 2, -dist, UseCustomLineMode, True, f1, f2, P.MyNSPT_TENS(MyN), MyXL, SP.PileInstallMethod, SuccessRateTens, HA, P3)


            ' For example, B_Blow 200 and P_TIP 50 give 200/50+1 = 5, reported for reference only;
            ' a zero or negative stress zeroes both capacities instead of dividing.
            If P_TIP > 0 Then
                f_UT_SK_1 = B_Blow / P_TIP + 1
                MyXL.Add_OneParameterMergeTwoParameterFraction("N", "q", 1, "", "+", "q", "comp", GREEK_Sigma, "ve", Math.Round(f_UT_SK_1, 3), " for reference, not used")
            Else
                B_Blow = 0
                Q1T = 0
            End If

            ' Plate area Ah turns both pressures into forces before they are reported and stored.
            B_Blow = B_Blow * P.Ah
            Q1T = Q1T * P.Ah

            MyXL.Add_TwoParameterMultiply("Q", MyDES & ".ULT.Comp", "q", "comp.ULT", "A", "PL", Math.Round(B_Blow, 3), DS1.ProjectInfo.UnitS)
            MyXL.Add_TwoParameterMultiply("Q", MyDES & ".ULT.Tension", "q", "tension.ULT", "A", "PL", Math.Round(Q1T, 3), DS1.ProjectInfo.UnitS)
            P.Esoil(MyN) = T_blow
            P.Gsoil(MyN) = f_blow
            P.MySL(MyN).rEur = SuccessRate
            P.PHI(MyN) = Math.Round(FRIC * 180 / Math.PI, 3)
            P.c(MyN) = C
            P.nQ(MyN) = f_UT_SK_1
            P.V_SVE(MyN) = P_TIP
            P.CAPGEOULT(MyN) = B_Blow

            P.CAPGEOULT_TENS(MyN) = Q1T

            Return B_Blow


        End Function

    End Class
End Module
End Namespace
