' Computes passive pressure on one soil spring, deriving the coefficient from the spring's own
' friction angle Fr (in radians) instead of receiving it. The Rankine Kp is taken as the inverse
' of Rankine Ka. When the stage's resist method is 1, a Caquot-Kerisel value replaces it.
' Inactive-spring handling and the choice between effective and total stress follow the same rules
' as the routines that take a supplied coefficient. No factor of safety is applied, and R is not
' updated.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    Public Sub SoilSpringPressuresKpBase(
                                        ByVal MyN As Integer,
                                        ByVal sv1 As Double,
                                        ByRef SPR As ModMain.SoilSpring,
                                        ByRef ST As Stage,
                                        ByRef aSuP As Double,
                                        ByRef OptRecordXML As Boolean,
                                        ByRef MyXML As MyXML_Result,
                                        ByVal SVT As Double,
                                        ByRef MyI As ProjectInformation
                                        )

        Dim KA As Double
        Dim KP As Double
        Dim KaC As Double
        Dim KpC As Double
        Dim V4 As Double

        ' V4 starts as the effective vertical stress and is replaced below only for type 1 soil in
        ' Undrained mode.
        V4 = sv1

        ' The spring is zeroed and the routine returns before any coefficient is computed, so
        ' inactive springs record nothing.
        If SPR.IsActive(MyN) = False Then
            SPR.Sp(MyN) = 0
            SPR.Sa(MyN) = 0
            SPR.So(MyN) = 0
            SPR.Sv(MyN) = sv1
            Return
        End If


        If ST.UseWallKaC = True Then KaC = aSuP
        ' KpC is the only adhesion factor that enters the passive formula below.
        If ST.UseWallKpC = True Then KpC = aSuP

        ' With UndrainedAll or Soil modes V4 stays sv1; only Undrained substitutes the total
        ' stress SVT.
        If SPR.SoilType(MyN) = 1 Then
            Select Case ST.UndrainedAnalysis
                Case UndrainedAnalysisCode.UndrainedAll
                    'ok the purepy program will determine bounds
                Case UndrainedAnalysisCode.Soil
                    If SPR.InitialUndrained(MyN) = True Then
                    End If
                Case UndrainedAnalysisCode.Undrained
                    V4 = SVT
            End Select
        End If

        ' Rankine method
        KA = (1 - Math.Sin(SPR.Fr(MyN))) / (1 + Math.Sin(SPR.Fr(MyN)))
        ' Example: Fr=30° gives sin=0.5, Ka=0.5/1.5=1/3 and Kp=3; Fr=0 (undrained) gives Ka=Kp=1,
        ' so Sp = SVT + 2·Su·√(1+KpC).
        KP = 1 / KA

        If OptRecordXML = True And V4 <> 0 Then
            ' The undrained branch records Fr as φu and c as Su against total stress; the other
            ' branch records them as effective parameters.
            If SPR.SoilType(MyN) = 1 And ST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then
                MyXML.Add_SimpleEqual(GREEK_PHI, "u.stage." & MyN, Math.Round(SPR.Fr(MyN) * 180 / Math.PI, 2), "deg.")
                MyXML.Add_SimpleEqual("Su", "stage." & MyN, Math.Round(SPR.c(MyN), 3), MyI.UnitS & " total stress undrained shear strength.")
                MyXML.Add_SimpleEqual(GREEK_Sigma, "v.tot", Math.Round(V4, 3), MyI.UnitS & " total vertical stress.")
                MyXML.Add_TwoParameterFraction("K", "pu.h", "1", "", "K", "a.h", Math.Round(KP, 3), " Rankine, horizontal ground.")
            Else
                MyXML.Add_SimpleEqual(GREEK_PHI, "stage." & MyN, Math.Round(SPR.Fr(MyN) * 180 / Math.PI, 2), "deg.")
                MyXML.Add_SimpleEqual("c", "stage." & MyN, Math.Round(SPR.c(MyN), 3), MyI.UnitS & " either effective cohesion or undrained shear strength.")
                MyXML.Add_SimpleEqual(GREEK_Sigma, "v.eff", Math.Round(V4, 3), MyI.UnitS & " effective vertical stress.")
                MyXML.Add_TwoParameterFraction("K", "p.h", "1", "", "K", "a.h", Math.Round(KP, 3), " Rankine, horizontal ground.")
            End If
        End If

        ' Method 1 overwrites the Rankine KP, calling the Caquot-Kerisel routine with the friction
        ' angle and fixed remaining arguments.
        If ST.Resist_PressureMethod = 1 Then
            ' This runs after the recording above, so the Caquot-Kerisel KP that replaces it here
            ' is recorded separately.
            KP = Kp_CaquotKerisel(SPR.Fr(MyN), 0, 0, True, True)
            If OptRecordXML = True And V4 <> 0 Then MyXML.Add_SimpleEqual("K", "p.h", Math.Round(KP, 3), " Caquot-Kerisel, horizontal ground.")
        End If

        ' soil is moving toward wall on the left
        SPR.Sp(MyN) = KP * V4 + 2 * SPR.c(MyN) * ((KP * (1 + KpC)) ^ 0.5)
        ' Unlike the routines that take a supplied coefficient, no factor of safety divides this
        ' result, and R is left unchanged.
        SPR.Sp(MyN) = Math.Max(0, SPR.Sp(MyN)) ' no negatives allowed
        If OptRecordXML = True And V4 <> 0 Then
            Dim sSym(4) As String
            Dim sSub(4) As String
            Dim sExp(4) As String
            Dim sPre(4) As String
            sSym(0) = "K" : sSub(0) = "p.h"
            sSym(1) = GREEK_Sigma : sSub(1) = "v.eff"
            sSym(2) = "+ 2 c (K" : sSub(2) = "p.h"
            sSym(3) = " (1+ " & GREEK_ALPHA : sSub(3) = "KpC"
            sSym(4) = "))"
            sExp(4) = "0.5"

            If SPR.SoilType(MyN) = 1 And ST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then
                sSub(1) = "v.tot"
                sSym(2) = "+ 2 Su (K"
            End If
            ' The label names the method that actually produced KP, so a recorded value can be
            ' traced to Rankine or Caquot-Kerisel.
            MyXML.Add_MergeGeneric(GREEK_Sigma, If(ST.Resist_PressureMethod = 1, "h.p.CaquotKerisel", "h.p.Rankine"), sPre, sSym, sSub, sExp, Math.Round(SPR.Sp(MyN), 3), MyI.UnitS & " for horizontal ground.")
            MyXML.Add_SimpleEqual(GREEK_ALPHA, "KpC", Math.Round(KpC, 3), " factor for cohesive adhesion on vertical face.")
            ' Ko and So are recorded as already stored on the spring; this routine never computes
            ' them.
            MyXML.Add_SimpleEqual("K", "o", Math.Round(SPR.Ko(MyN), 3), " at-rest lateral pressure coef. from soil layer data.")
            MyXML.Add_TwoParameterMultiply(GREEK_Sigma, "o", "K", "o", GREEK_Sigma, "v.Eff", Math.Round(SPR.So(MyN), 3), MyI.UnitS & " at-rest pressures for horizontal ground.")
        End If
    End Sub
End Module
End Namespace
