' Checks the hoop (ring) forces at each result elevation against concrete compression and tension
' design strengths, and merges the resulting ratio into the wall's stored stress ratios. It finds
' an effective hoop thickness with ReturnEffectiveWallAxisymThick. It scales the section strengths
' by a unit factor, the concrete-code factors and FS. Then, for each elevation f of stage MyN, it
' writes report lines into W.RES.MyXML(f, MyN) and raises W.RES.StressCheck and W.RES.STRmax. It
' only ever raises ratios already stored, so earlier bending checks must have filled StressCheck
' before it is called.
Imports System.Math
Imports DEEPEX2014.MOD_SoilSprings
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_YieldPointNet
Imports DEEPEX2014.MODprojectInfo
Imports DeepExNamespace.DEEPEX_Sections

Namespace DEEPEX2014
Partial Module MOD_Walls

    '//check hoop stresses against the concrete design strengths and pass them to the combined stress ratios
    Public Sub HoopCheck_PassStressToCombinedRatios(ByRef W As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef C As MOD_ConcreteCode.ConcreteCode, ByRef FS As Double, ByRef MyI As ProjectInformation, ByRef MyL As Double, ByRef Wsec As Wall, ByRef Wi As MOD_WallTemplate.WallInstance)


        ' Anchored tieback (soldier pile, type 0) walls get no hoop check, so their stress ratios and report entries stay
        ' untouched.
        If (Wsec.WallType = WallType.SOLDIERPILE) Then Exit Sub

        Dim f As Integer
        Dim T, e As Double
        Dim zzOut As Double
        Dim zzOut2 As String
        ' Hoop stresses below are forces divided by T, so a zero or negative thickness ends the
        ' check with no ratio or report entry changed.
        T = ReturnEffectiveWallAxisymThick(Wsec, e, True, MyL, zzOut2, Wi, MyI)
        If (T <= 0) Then Exit Sub
        Dim hI, hJ As Double
        Dim SS As Double
        Dim Fc_Hoop, FcTen_Hoop As Double
        Dim kE As Double
        Dim fa, fc As Double
        Dim g_conc As Double

        Fc_Hoop = Wsec.Fc
        ' FcTP is a percentage of Fc, e.g. Fc = 4 and FcTP = 10 give a tension strength of 0.4
        ' before the factors below.
        FcTen_Hoop = Wsec.Fc * Wsec.FcTP / 100
        kE = 1
        ' English units multiply the strengths by 144; other systems use the project's ConvE.
        If (MyI.UnitSystem = MOD_3D_Project.enumUnitSystem.ENGLISH) Then
            kE = 144
        Else
            kE = MyI.ConvE
        End If
        fc = C.Fc_Plain
        fa = C.Fa
        g_conc = 1
        ' Gamma-based codes replace both Fc_Plain and Fa with the single reduction 1/gConc, e.g.
        ' gConc = 1.5 gives about 0.667 for compression and tension alike.
        If (C.UsesGamma) Then
            fc = 1 / C.gConc
            fa = 1 / C.gConc
            g_conc = C.gConc
        End If
        '//apply UNITS to Strength Parameters from CONCRETE CODE
        Fc_Hoop *= kE * fc / FS
        FcTen_Hoop *= kE * fa / FS

        Dim StressCheck, StressCheck_Moment As Double

        ' When the report array already has one row per hoop row, entries are written in place;
        ' otherwise the report array is resized first in the Else branch.
        If (UBound(W.RES.MyXML, 1) = UBound(W.RES.HoopI, 1)) Then

            For f = 0 To UBound(W.RES.HoopI, 1)

                With W.RES.MyXML(f, MyN)

                    .Add_SimpleText("Examine hoop stresses and checks at El. " & Round(W.RES.EL(f), 3) & MyI.UnitL)

                    .Add_SimpleEqual("Equivalent wall hoop thickness T", "hoop", Round(T, 3), MyI.UnitL)
                    ' The strength lines printed in the report follow the same factor choice as
                    ' the computation above, so the two stay consistent.
                    If (C.UsesGamma) Then
                        .Add_FractionOneByTwoExtended("Fc", "des.hoop.Comp", "f", "ck", "", "FS", "", "", GREEK_GAMMA, "c", "", Round(Fc_Hoop, 3), MyI.UnitS, Round(Wsec.Fc * kE, 3), 1, Round(FS, 3), Round(C.gConc, 3), 1, 1)
                        .Add_FractionOneByTwoExtended("Fc", "des.hoop.Tension", Round(Wsec.FcTP / 100, 3) & "f", "ck", "", "FS", "", "", GREEK_GAMMA, "c", "", Round(FcTen_Hoop, 3), MyI.UnitS, Round(Wsec.FcTP / 100 * Wsec.Fc * kE, 3), 1, Round(FS, 3), Round(C.gConc, 3), 1, 1)
                    Else
                        .Add_FractionTwoByOneExtended("Fc", "des.hoop.Comp", GREEK_PHI, "c.plain", "", "f", "ck", "", "FS", "", "", Round(Fc_Hoop, 3), MyI.UnitS, Round(C.Fc_Plain, 3), 1, 1, Round(Wsec.Fc * kE, 3), 1, Round(FS, 3))
                        .Add_FractionTwoByOneExtended("Fc", "des.hoop.Tension", GREEK_PHI, "c.tension", "", Round(Wsec.FcTP / 100, 3) & "f", "ck", "", "FS", "", "", Round(FcTen_Hoop, 3), MyI.UnitS, Round(C.Fa, 3), 1, 1, Round(Wsec.FcTP / 100 * Wsec.Fc * kE, 3), 1, Round(FS, 3))
                    End If
                    StressCheck_Moment = 0

                    ' The hoop force at each end of the element is divided by the thickness to
                    ' give a stress; a negative or zero value is treated as compression.
                    hI = W.RES.HoopI(f, MyN) / T
                    hJ = W.RES.HoopJ(f, MyN) / T

                    .Add_TwoParameterFractionExtended("Hoop stress " & GREEK_Sigma, "hoop.I", "Hoop force", "node.I", "", "T", "hoop", "", Round(hI, 3), MyI.UnitS, Round(W.RES.HoopI(f, MyN), 3), 1, 1, Round(T, 3))
                    .Add_TwoParameterFractionExtended("Hoop stress " & GREEK_Sigma, "hoop.J", "Hoop force", "node.J", "", "T", "hoop", "", Round(hJ, 3), MyI.UnitS, Round(W.RES.HoopJ(f, MyN), 3), 1, 1, Round(T, 3))

                    ' The sign picks the divisor: compression uses Fc_Hoop, tension uses
                    ' FcTen_Hoop. A stress of exactly zero falls in compression and gives a ratio
                    ' of 0.
                    If (hI <= 0) Then

                        ' Example: hI = -100 with Fc_Hoop = 345.6 gives a ratio of about 0.289.
                        StressCheck_Moment = Abs(hI / Fc_Hoop)
                        .Add_TwoParameterFractionExtended("Compression controls RAT", "hoop.I", GREEK_Sigma, "hoop.I", "", "Fc", "des.hoop.Comp", "", Round(StressCheck_Moment, 3), " ", Round(hI, 3), 1, 1, Round(Fc_Hoop, 3))


                    Else

                        StressCheck_Moment = Abs(hI / FcTen_Hoop)
                        .Add_TwoParameterFractionExtended("Tension controls RAT", "hoop.I", GREEK_Sigma, "hoop.I", "", "Fc", "des.hoop.Tension", "", Round(StressCheck_Moment, 3), " ", Round(hI, 3), 1, 1, Round(FcTen_Hoop, 3))

                    End If

                    ' The node J ratio only enters the maximum; unlike node I, it gets no separate
                    ' "controls" report line.
                    If (hJ <= 0) Then
                        StressCheck_Moment = Math.Max(StressCheck_Moment, Abs(hJ / Fc_Hoop))
                    Else
                        StressCheck_Moment = Math.Max(StressCheck_Moment, Abs(hJ / FcTen_Hoop))
                    End If

                    ' The value printed here is the ratio from earlier checks, before the hoop
                    ' ratio is merged in.
                    .Add_SimpleEqual("Stress check due to bending check RAT", "M-N", Round(W.RES.StressCheck(f, MyN), 3), " from previous checks")

                    ' The note is written only when the hoop ratio strictly exceeds the earlier
                    ' one; a tie leaves the earlier check as controlling.
                    If (StressCheck_Moment > W.RES.StressCheck(f, MyN)) Then .Add_SimpleText("Therefore, hoop stress check controls.")

                    ' The stored ratio is only raised, never lowered, so it ends as the larger of
                    ' the earlier and hoop ratios.
                    W.RES.StressCheck(f, MyN) = Math.Max(W.RES.StressCheck(f, MyN), StressCheck_Moment)

                    ' STRmax keeps the largest ratio over every elevation and every call, so it is
                    ' never reset here.
                    W.RES.STRmax = Math.Max(W.RES.STRmax, W.RES.StressCheck(f, MyN))

                End With
            Next

        Else

            Dim lng As Integer
            lng = UBound(W.RES.MyXML, 1)

            ' The report array is resized to the upper bound of HoopI's first dimension, so the
            ' loop below has an entry for every elevation.
            MOD_XmlResults.MyXML_Result.RedimPreserveMyXML(W.RES.MyXML, UBound(W.RES.HoopI, 1))

            ' Same per-elevation steps as the first branch, now applied to the resized report
            ' array.
            For f = 0 To UBound(W.RES.HoopI, 1)

                With W.RES.MyXML(f, MyN)

                    .Add_SimpleText("Examine hoop stresses and checks at El. " & Round(W.RES.EL(f), 3) & MyI.UnitL)

                    .Add_SimpleEqual("Equivalent wall hoop thickness T", "hoop", Round(T, 3), MyI.UnitL)
                    If (C.UsesGamma) Then
                        .Add_FractionOneByTwoExtended("Fc", "des.hoop.Comp", "f", "ck", "", "FS", "", "", GREEK_GAMMA, "c", "", Round(Fc_Hoop, 3), MyI.UnitS, Round(Wsec.Fc * kE, 3), 1, Round(FS, 3), Round(C.gConc, 3), 1, 1)
                        .Add_FractionOneByTwoExtended("Fc", "des.hoop.Tension", Round(Wsec.FcTP / 100, 3) & "f", "ck", "", "FS", "", "", GREEK_GAMMA, "c", "", Round(FcTen_Hoop, 3), MyI.UnitS, Round(Wsec.FcTP / 100 * Wsec.Fc * kE, 3), 1, Round(FS, 3), Round(C.gConc, 3), 1, 1)
                    Else
                        .Add_FractionTwoByOneExtended("Fc", "des.hoop.Comp", GREEK_PHI, "c.plain", "", "f", "ck", "", "FS", "", "", Round(Fc_Hoop, 3), MyI.UnitS, Round(C.Fc_Plain, 3), 1, 1, Round(Wsec.Fc * kE, 3), 1, Round(FS, 3))
                        .Add_FractionTwoByOneExtended("Fc", "des.hoop.Tension", GREEK_PHI, "c.tension", "", Round(Wsec.FcTP / 100, 3) & "f", "ck", "", "FS", "", "", Round(FcTen_Hoop, 3), MyI.UnitS, Round(C.Fa, 3), 1, 1, Round(Wsec.FcTP / 100 * Wsec.Fc * kE, 3), 1, Round(FS, 3))
                    End If
                    StressCheck_Moment = 0

                    hI = W.RES.HoopI(f, MyN) / T
                    hJ = W.RES.HoopJ(f, MyN) / T

                    .Add_TwoParameterFractionExtended("Hoop stress " & GREEK_Sigma, "hoop.I", "Hoop force", "node.I", "", "T", "hoop", "", Round(hI, 3), MyI.UnitS, Round(W.RES.HoopI(f, MyN), 3), 1, 1, Round(T, 3))
                    .Add_TwoParameterFractionExtended("Hoop stress " & GREEK_Sigma, "hoop.J", "Hoop force", "node.J", "", "T", "hoop", "", Round(hJ, 3), MyI.UnitS, Round(W.RES.HoopJ(f, MyN), 3), 1, 1, Round(T, 3))

                    If (hI <= 0) Then
                        ' Compression again divides by Fc_Hoop; zero stress lands here and gives a
                        ' ratio of 0.
                        StressCheck_Moment = Abs(hI / Fc_Hoop)
                        .Add_TwoParameterFractionExtended("Compression controls RAT", "hoop.I", GREEK_Sigma, "hoop.I", "", "Fc", "des.hoop.Comp", "", Round(StressCheck_Moment, 3), " ", Round(hI, 3), 1, 1, Round(Fc_Hoop, 3))


                    Else

                        StressCheck_Moment = Abs(hI / FcTen_Hoop)

                        .Add_TwoParameterFractionExtended("Tension controls RAT", "hoop.I", GREEK_Sigma, "hoop.I", "", "Fc", "des.hoop.Tension", "", Round(StressCheck_Moment, 3), " ", Round(hI, 3), 1, 1, Round(FcTen_Hoop, 3))

                    End If
                    If (hJ <= 0) Then
                        StressCheck_Moment = Math.Max(StressCheck_Moment, Abs(hJ / Fc_Hoop))
                    Else
                        StressCheck_Moment = Math.Max(StressCheck_Moment, Abs(hJ / FcTen_Hoop))
                    End If

                    .Add_SimpleEqual("Stress check due to bending check RAT", "M-N", Round(W.RES.StressCheck(f, MyN), 3), " from previous checks")

                    If (StressCheck_Moment > W.RES.StressCheck(f, MyN)) Then .Add_SimpleText("Therefore, hoop stress check controls.")

                    ' As in the first branch, the hoop check can only raise the ratio from
                    ' previous checks.
                    W.RES.StressCheck(f, MyN) = Math.Max(W.RES.StressCheck(f, MyN), StressCheck_Moment)

                    ' The overall maximum is updated after each elevation, the same as in the
                    ' matching-size branch.
                    W.RES.STRmax = Math.Max(W.RES.STRmax, W.RES.StressCheck(f, MyN))

                End With
            Next

        End If

    End Sub


End Module
End Namespace
