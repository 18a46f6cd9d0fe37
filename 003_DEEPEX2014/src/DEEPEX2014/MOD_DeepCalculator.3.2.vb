' Computes limit horizontal earth pressures on one soil spring for the current stage, from a
' caller-supplied coefficient: passive pressure goes into Sp and active pressure into Sa. Both
' routines follow the same order of steps. An inactive spring is zeroed and left early. Next the
' vertical stress is chosen, then the pressure is computed, clamped and factored, and copied into
' R when requested. The formula is added to MyXML only when recording is on and the stress is
' nonzero.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    ''' <summary>
    ''' Passive case: Sp = Kp·V4 + 2c·√(Kp·(1+KpC)), then floored at zero and divided by FS_PASS, so
    ''' a factor above 1 lowers the resisting pressure.
    ''' </summary>
    Public Sub SoilSpringPressuresKp(
                                    ByVal MyN As Integer,
                                    ByRef SPR As ModMain.SoilSpring,
                                    ByRef sv1 As Double,
                                    ByRef ST As Stage,
                                    ByRef aSuP As Double,
                                    ByRef OptRecordXML As Boolean,
                                    ByRef MyXML As MyXML_Result,
                                    ByRef Kp As Double,
                                    ByVal PassToSpringReaction As Boolean,
                                    ByRef SVT As Double,
                                    ByRef MyI As ProjectInformation,
                                    Optional ByVal FS_PASS As Double = 1)

        ' KpC stays 0 unless the stage enables wall KpC, and then the root reduces to √Kp.
        Dim KpC As Double

        Dim V4 As Double
        ' V4 is the vertical stress that enters the formula; it starts as the effective stress sv1
        ' and may be swapped for total stress below.
        V4 = sv1

        ' For an inactive spring, all three pressures are zeroed, but Sv still receives sv1 so the
        ' stored vertical stress is kept at every index.
        If SPR.IsActive(MyN) = False Then
            SPR.Sp(MyN) = 0
            SPR.Sa(MyN) = 0
            SPR.So(MyN) = 0
            SPR.Sv(MyN) = sv1
            Return
        End If

        ' Only soil type 1 in fully Undrained mode switches V4 to the total stress SVT; every
        ' other case keeps sv1.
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

        ' Recording is skipped when V4 is zero, so zero-stress points add nothing to the XML.
        If OptRecordXML = True And V4 <> 0 Then
            MyXML.Add_SimpleEqual("K", "p.h", Math.Round(Kp, 3), " user defined")
        End If
        If ST.UseWallKpC = True Then KpC = aSuP
        SPR.Sv(MyN) = sv1
        ' Example: Kp=3, V4=100, c=10, KpC=0 gives 300 + 20·√3 ≈ 334.64.
        SPR.Sp(MyN) = Kp * V4 + 2 * SPR.c(MyN) * ((Kp * (1 + KpC)) ^ 0.5)
        ' The negative clamp comes before the factor; with FS_PASS=1.5 the 334.64 above becomes
        ' about 223.09.
        SPR.Sp(MyN) = Math.Max(0, SPR.Sp(MyN)) / FS_PASS ' no negatives allowed

        ' Without the flag, R keeps whatever value it held before.
        If PassToSpringReaction Then SPR.R(MyN) = SPR.Sp(MyN) 'all activations get performed in the calculator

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

            ' The labels switch to total stress and Su so that the recorded formula matches the
            ' stress actually used in V4.
            If SPR.SoilType(MyN) = 1 And ST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then
                sSub(1) = "v.tot"
                sSym(2) = "+ 2 Su (K"
            End If
            MyXML.Add_MergeGeneric(GREEK_Sigma, "h.p", sPre, sSym, sSub, sExp, Math.Round(SPR.Sp(MyN), 3), MyI.UnitS & " for horizontal ground.")
            MyXML.Add_SimpleEqual(GREEK_ALPHA, "KpC", Math.Round(KpC, 3), " factor for cohesive adhesion on vertical face.")
        End If
    End Sub
    ''' <summary>
    ''' Active counterpart of the passive routine: cohesion is subtracted, and the result is
    ''' multiplied by FS_DRIVE, so a factor above 1 raises the driving pressure.
    ''' </summary>
    Public Sub SoilSpringPressuresKa(
                                    ByVal MyN As Integer,
                                    ByRef SPR As ModMain.SoilSpring,
                                    ByRef sv1 As Double,
                                    ByRef ST As Stage,
                                    ByRef aSuP As Double,
                                    ByRef OptRecordXML As Boolean,
                                    ByRef MyXML As MyXML_Result,
                                    ByRef Ka As Double,
                                    ByVal PassToSpringReaction As Boolean,
                                    ByRef SVT As Double,
                                    ByRef MyI As ProjectInformation,
                                    Optional ByVal FS_DRIVE As Double = 1)

        Dim KaC As Double

        Dim V4 As Double = sv1

        If SPR.IsActive(MyN) = False Then
            SPR.Sp(MyN) = 0
            SPR.Sa(MyN) = 0
            SPR.So(MyN) = 0
            SPR.Sv(MyN) = sv1
            Return
        End If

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

        If OptRecordXML = True And V4 <> 0 Then
            MyXML.Add_SimpleEqual("K", "a.h", Math.Round(Ka, 3), " user defined")
        End If
        If ST.UseWallKaC = True Then KaC = aSuP
        SPR.Sv(MyN) = sv1
        ' Example: Ka=1/3, V4=30, c=10, KaC=0 gives 10 − 20·√(1/3) ≈ −1.55, which the next line
        ' clamps to 0.
        SPR.Sa(MyN) = Ka * V4 - 2 * SPR.c(MyN) * ((Ka * (1 + KaC)) ^ 0.5)
        ' Clamping first means a zero pressure stays zero whatever FS_DRIVE is.
        SPR.Sa(MyN) = Math.Max(0, SPR.Sa(MyN)) * FS_DRIVE

        ' Only Sa is passed to R here; Sp is never touched by this routine.
        If PassToSpringReaction Then SPR.R(MyN) = SPR.Sa(MyN) 'all activations get performed in the calculator

        If OptRecordXML = True And V4 <> 0 Then
            Dim sSym(4) As String
            Dim sSub(4) As String
            Dim sExp(4) As String
            Dim sPre(4) As String
            sSym(0) = "K" : sSub(0) = "a.h"
            sSym(1) = GREEK_Sigma : sSub(1) = "v.eff"
            sSym(2) = "- 2 c (K" : sSub(2) = "a.h"
            sSym(3) = " (1+ " & GREEK_ALPHA : sSub(3) = "KpC"
            sSym(4) = "))"
            sExp(4) = "0.5"
            If SPR.SoilType(MyN) = 1 And ST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then
                sSub(1) = "v.tot"
                sSym(2) = "- 2 Su (K"
            End If
            MyXML.Add_MergeGeneric(GREEK_Sigma, "h.p", sPre, sSym, sSub, sExp, Math.Round(SPR.Sa(MyN), 3), MyI.UnitS & " for horizontal ground.")
            MyXML.Add_SimpleEqual(GREEK_ALPHA, "KaC", Math.Round(KaC, 3), " factor for cohesive adhesion on vertical face.")
        End If
    End Sub
End Module
End Namespace
