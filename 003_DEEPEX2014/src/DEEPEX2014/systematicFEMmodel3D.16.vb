' Turns one entry of project.Soils into a single space-separated material line for a
' finite-element input stream. The line's keyword is chosen first by soil type, then by the Model
' index, then for Model 1 by FE_HardeningSoil_Solution: MohrCoulombSmoothOpt, HardeningSmoothOpt,
' HardeningSmallOpt or HoekBrown. A floored cohesion and a clamped dilatancy angle are computed
' once at the start and reused across the branches; some branches clamp the angle again with a
' higher floor. The method writes at most one line to the writer it is given and does not close
' it. If the Model or solution index matches no branch, nothing is written.
Imports MOD_3D_Project
Imports System.IO

Namespace DEEPEX2014
Partial Class systematicFEMmodel3D

#Region "Mohr Coulomb smooth versions"
    ''' <summary>
    ''' i is the material number written right after the keyword, id indexes project.Soils, and
    ''' outputfile must already be open for writing.
    ''' </summary>
    Sub simplifiedAnalysisCorellatedMaterials(ByVal i As Integer, ByVal id As Integer, ByVal outputfile As StreamWriter)
        Dim SoilCapCorel As Double = 0.0001 'cap correlation variable
        Dim SoilWeightCorel As Double = 1.0 'soil weight correlation variable
        ' Model 1 with solution 0 writes E scaled by 2.0 times this factor, so E = 20000 gives
        ' 34000 in each of the three stiffness fields.
        Dim HardSoilCorel As Double = 0.85
        ' The cohesion floor stays 0.0 unless the project enables a minimum, so by default actualc
        ' is just c converted by ConvC.
        Dim MinCohesion As Double = 0.0
        If project.FEM3D_modelproperties.UseMinimumCohesion Then MinCohesion = project.FEM3D_modelproperties.MinCohesion

        ' The dilatancy angle is forced up to at least 5 and then capped at the friction angle FR,
        ' so the cap wins when the two conflict. For example, yAngle 0 with FR 30 gives 5, and
        ' yAngle 40 with FR 30 gives 30. If FR is below 5, the result is FR.
        Dim actualPsi As Double = Math.Min(Math.Max(5.0, project.Soils(id).yAngle), project.Soils(id).FR)
        ' Cohesion is floored before the unit conversion. For example, c = 0 with MinCohesion 2
        ' and ConvC 1 gives 2.
        Dim actualc As Double = Math.Max(project.Soils(id).c, MinCohesion) * project.GeneralInfo.ConvC

        ' Sand lines always end with the drained keyword and carry no bulk value.
        If project.Soils(id).SoilType = soilTypes.Sand Then
            If project.Soils(id).Model = 0 Or project.Soils(id).Model = 2 Then  'mohr coulomb method to be used in the software
                ' The Mohr-Coulomb layout repeats E in all three stiffness slots and multiplies m
                ' by 0.0, so the m column is written as zero. Poisson's ratio is capped at 0.495
                ' in every branch except HoekBrown.
                outputfile.WriteLine("MohrCoulombSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & 0.0 * project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & actualc & " " & project.Soils(id).FR & " " & actualPsi & " " & project.Soils(id).RFhs & " drained ")
            ElseIf project.Soils(id).Model = 1 Then
                If project.FEM3D_modelproperties.FE_HardeningSoil_Solution = 0 Then    'assing the parameters of the quasi mohr coulomb criterion
                    ' The cohesion expression here is computed inline but gives the same value as
                    ' actualc.
                    outputfile.WriteLine("MohrCoulombSmoothOpt " & i & " " & project.Soils(id).E * 2.0 * HardSoilCorel & " " & project.Soils(id).E * 2.0 * HardSoilCorel & " " & project.Soils(id).E * 2.0 * HardSoilCorel & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & Math.Max(project.Soils(id).c, MinCohesion) * project.GeneralInfo.ConvC & " " & project.Soils(id).FR & " " & actualPsi & " " & project.Soils(id).RFhs & " drained ")
                ElseIf project.FEM3D_modelproperties.FE_HardeningSoil_Solution = 1 Then
                    actualPsi = Math.Min(Math.Max(5.0, project.Soils(id).yAngle), project.Soils(id).FR)
                    ' In the hardening layout, the first two stiffness fields are E and the third
                    ' is rEur times E, so rEur 3 with E 20000 writes 60000.
                    outputfile.WriteLine("HardeningSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & actualc & " " & project.Soils(id).FR & " " & actualPsi & " " & project.Soils(id).RFhs & " drained ")   'to be used with current poisson ratio
                ElseIf project.FEM3D_modelproperties.FE_HardeningSoil_Solution = 2 Then
                    ' Solution 2 raises the dilatancy floor to 10 but keeps FR as the cap. For
                    ' example, yAngle 3 with FR 32 gives 10.
                    actualPsi = Math.Min(Math.Max(10.0, project.Soils(id).yAngle), project.Soils(id).FR)
                    outputfile.WriteLine("HardeningSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & actualc & " " & project.Soils(id).FR & " " & actualPsi & " " & project.Soils(id).RFhs & " drained ")   'to be used with current poisson ratio
                End If
            ElseIf project.Soils(id).Model = 3 Then
                actualPsi = Math.Min(Math.Max(10.0, project.Soils(id).yAngle), project.Soils(id).FR)
                ' The small-strain layout writes E, rEur times E, Go and g70 before m, so it has
                ' one more stiffness-related field than the hardening layout.
                outputfile.WriteLine("HardeningSmallOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).Go & " " & project.Soils(id).g70 & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & actualc & " " & project.Soils(id).FR & " " & actualPsi & " " & project.Soils(id).RFhs & " drained ")
            End If
        ElseIf project.Soils(id).SoilType = soilTypes.Clay Then
            ' Both clay paths write the undrained keyword followed by the Kun value. Only the
            ' IsUndrained path switches the strength parameters according to UnDrainedType.
            If project.Soils(id).IsUndrained Then
                ' This value is E/(3(1-2v)) with v capped at 0.495, so the divisor never drops
                ' below 0.01. It is declared As Object, so Kun below is late-bound and the string
                ' concatenation uses its text form. For example, E = 30000 and v = 0.3 give 25000.
                Dim G As Object = project.Soils(id).E / 3.0 / (1.0 - 2.0 * Math.Min(0.495, project.Soils(id).v))
                ' The cap on v keeps (0.499 - v) at least 0.004, so Kun stays positive when G is
                ' positive. The (1 + v) term uses the uncapped v. Continuing the example: 300 ×
                ' 0.199 × 25000 / 1.3 ≈ 1148077.
                Dim Kun As Object = (300 * (0.499 - Math.Min(0.495, project.Soils(id).v)) * G) / (1 + project.Soils(id).v)

                Dim usedc As Double
                Dim usedFr As Double
                Dim usedYa As Double
                ' Type 0 takes c converted by ConvC without the MinCohesion floor, together with
                ' FR and the clamped dilatancy. If UnDrainedType is neither 0 nor 1, the three
                ' values keep the Double default of 0.
                If project.Soils(id).UnDrainedType = 0 Then
                    usedc = project.Soils(id).c * project.GeneralInfo.ConvC
                    usedFr = project.Soils(id).FR
                    usedYa = actualPsi
                ElseIf project.Soils(id).UnDrainedType = 1 Then
                    ' Type 1 writes the undrained strength Su as cohesion and sets both angles to
                    ' 0.1 instead of zero.
                    usedc = project.Soils(id).Su * project.GeneralInfo.ConvC
                    usedFr = 0.1
                    usedYa = 0.1
                End If
                If project.Soils(id).Model = 0 Or project.Soils(id).Model = 2 Then  'Mohr Coulomb
                    outputfile.WriteLine("MohrCoulombSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & 0.0 * project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & usedc & " " & usedFr & " " & usedYa & " " & project.Soils(id).RFhs & " undrained " & Kun)
                ElseIf project.Soils(id).Model = 1 Then  'Hardening soil model
                    If project.FEM3D_modelproperties.FE_HardeningSoil_Solution = 0 Then    'assing the parameters of the quasi mohr coulomb criterion
                        outputfile.WriteLine("MohrCoulombSmoothOpt " & i & " " & project.Soils(id).E * 2.0 * HardSoilCorel & " " & project.Soils(id).E * 2.0 * HardSoilCorel & " " & project.Soils(id).E * 2.0 * HardSoilCorel & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & usedc & " " & usedFr & " " & usedYa & " " & project.Soils(id).RFhs & " undrained " & Kun)
                    ElseIf project.FEM3D_modelproperties.FE_HardeningSoil_Solution = 1 Then
                        outputfile.WriteLine("HardeningSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & usedc & " " & usedFr & " " & usedYa & " " & project.Soils(id).RFhs & " undrained " & Kun)  'to be used with current poisson ratio
                    ElseIf project.FEM3D_modelproperties.FE_HardeningSoil_Solution = 2 Then
                        outputfile.WriteLine("HardeningSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & usedc & " " & usedFr & " " & usedYa & " " & project.Soils(id).RFhs & " undrained " & Kun)  'to be used with current poisson ratio
                    End If
                ElseIf project.Soils(id).Model = 3 Then
                    ' Unlike the drained small-strain branches, this line keeps whatever angle the
                    ' UnDrainedType selection produced and applies no floor of 10.
                    outputfile.WriteLine("HardeningSmallOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).Go & " " & project.Soils(id).g70 & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & usedc & " " & usedFr & " " & usedYa & " " & project.Soils(id).RFhs & " undrained " & Kun)
                End If
            Else
                ' This is the same stiffness and bulk calculation as the IsUndrained path. Here,
                ' though, the strength fields use actualc, FR and actualPsi instead of the
                ' UnDrainedType values.
                Dim G As Object = project.Soils(id).E / 3.0 / (1.0 - 2.0 * Math.Min(0.495, project.Soils(id).v))
                Dim Kun As Object = (300 * (0.499 - Math.Min(0.495, project.Soils(id).v)) * G) / (1 + project.Soils(id).v)

                If project.Soils(id).Model = 0 Or project.Soils(id).Model = 2 Then  'Mohr Coulomb
                    outputfile.WriteLine("MohrCoulombSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & 0.0 * project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & actualc & " " & project.Soils(id).FR & " " & actualPsi & " " & project.Soils(id).RFhs & " undrained " & Kun)
                ElseIf project.Soils(id).Model = 1 Then  'Hardening soil model
                    If project.FEM3D_modelproperties.FE_HardeningSoil_Solution = 0 Then    'assing the parameters of the quasi mohr coulomb criterion
                        outputfile.WriteLine("MohrCoulombSmoothOpt " & i & " " & project.Soils(id).E * 2.0 * HardSoilCorel & " " & project.Soils(id).E * 2.0 * HardSoilCorel & " " & project.Soils(id).E * 2.0 * HardSoilCorel & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & actualc & " " & project.Soils(id).FR & " " & actualPsi & " " & project.Soils(id).RFhs & " undrained " & Kun)
                    ElseIf project.FEM3D_modelproperties.FE_HardeningSoil_Solution = 1 Then
                        ' This re-clamp reproduces the starting value of actualPsi, with floor 5.
                        actualPsi = Math.Min(Math.Max(5.0, project.Soils(id).yAngle), project.Soils(id).FR)
                        outputfile.WriteLine("HardeningSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & actualc & " " & project.Soils(id).FR & " " & actualPsi & " " & project.Soils(id).RFhs & " undrained " & Kun) 'to be used with current poisson ratio
                    ElseIf project.FEM3D_modelproperties.FE_HardeningSoil_Solution = 2 Then
                        ' Floor 10 for solution 2, matching the sand branch.
                        actualPsi = Math.Min(Math.Max(10.0, project.Soils(id).yAngle), project.Soils(id).FR)
                        outputfile.WriteLine("HardeningSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & actualc & " " & project.Soils(id).FR & " " & actualPsi & " " & project.Soils(id).RFhs & " undrained " & Kun) 'to be used with current poisson ratio
                    End If
                ElseIf project.Soils(id).Model = 3 Then
                    actualPsi = Math.Min(Math.Max(10.0, project.Soils(id).yAngle), project.Soils(id).FR)
                    outputfile.WriteLine("HardeningSmallOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).Go & " " & project.Soils(id).g70 & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & actualc & " " & project.Soils(id).FR & " " & actualPsi & " " & project.Soils(id).RFhs & " undrained " & Kun)
                End If
            End If
        ElseIf project.Soils(id).SoilType = soilTypes.Rock AndAlso project.Soils(id).Model = 4 Then
            ' This branch is taken only for rock whose Model is 4; rock with any other Model falls
            ' through to the final Else. The four values follow the generalized Hoek-Brown
            ' relations built from GSI, the disturbance factor Dhb, mi and sci.
            Dim Bs As Double
            Dim Bw As Double
            Dim Bx As Double
            Dim By As Double
            ' This is the exponent term. GSI 100 makes the two exponentials cancel, giving 0.5,
            ' and GSI 50 gives about 0.5057.
            Bs = 0.5 + 1.0 / 6.0 * (Math.Exp(-project.Soils(id).GSI / 15.0) - Math.Exp(-20.0 / 3.0))
            ' This equals 1 at GSI 100 and falls quickly as GSI drops: GSI 50 with Dhb 0 gives
            ' exp(-50/9) ≈ 0.0039. Dhb 3 would make the divisor zero.
            Bw = Math.Exp((project.Soils(id).GSI - 100.0) / (9.0 - 3.0 * project.Soils(id).Dhb))
            ' mi is reduced by the same GSI and Dhb dependence but with a wider divisor. For
            ' example, GSI 50 with Dhb 0 gives about 0.168 times mi.
            Bx = project.Soils(id).mi * Math.Exp((project.Soils(id).GSI - 100.0) / (28.0 - 14.0 * project.Soils(id).Dhb))
            By = project.Soils(id).sci
            ' The HoekBrown line writes v uncapped and uses the dilatancy clamped with floor 5.
            outputfile.WriteLine("HoekBrown " & i & " " & project.Soils(id).E & " " & project.Soils(id).v & " " & Bs & " " & Bw & " " & Bx & " " & By & " " & actualPsi & " drained ")
        Else
            ' This covers every remaining soil type, and rock whose Model is not 4, always as
            ' drained. It uses the same layouts as sand.
            If project.Soils(id).Model = 0 Or project.Soils(id).Model = 2 Then
                outputfile.WriteLine("MohrCoulombSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & 0.0 * project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & actualc & " " & project.Soils(id).FR & " " & actualPsi & " " & project.Soils(id).RFhs & " drained ")     'Mohr Coulomb
            ElseIf project.Soils(id).Model = 1 Then
                If project.FEM3D_modelproperties.FE_HardeningSoil_Solution = 0 Then    'assing the parameters of the quasi mohr coulomb criterion
                    outputfile.WriteLine("MohrCoulombSmoothOpt " & i & " " & project.Soils(id).E * 2.0 * HardSoilCorel & " " & project.Soils(id).E * 2.0 * HardSoilCorel & " " & project.Soils(id).E * 2.0 * HardSoilCorel & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & actualc & " " & project.Soils(id).FR & " " & actualPsi & " " & project.Soils(id).RFhs & " drained ")
                ElseIf project.FEM3D_modelproperties.FE_HardeningSoil_Solution = 1 Then
                    ' Unlike sand, both solution 1 and solution 2 here keep the floor-5 dilatancy
                    ' computed at the start.
                    outputfile.WriteLine("HardeningSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & actualc & " " & project.Soils(id).FR & " " & actualPsi & " " & project.Soils(id).RFhs & " drained ") 'to be used with current poisson ratio
                ElseIf project.FEM3D_modelproperties.FE_HardeningSoil_Solution = 2 Then
                    outputfile.WriteLine("HardeningSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & actualc & " " & project.Soils(id).FR & " " & actualPsi & " " & project.Soils(id).RFhs & " drained ")
                End If
            ElseIf project.Soils(id).Model = 3 Then
                ' The small-strain model gets floor 10 here, as in the sand and drained-clay
                ' branches.
                actualPsi = Math.Min(Math.Max(10.0, project.Soils(id).yAngle), project.Soils(id).FR)
                outputfile.WriteLine("HardeningSmallOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).Go & " " & project.Soils(id).g70 & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Math.Min(0.495, project.Soils(id).v) & " " & actualc & " " & project.Soils(id).FR & " " & actualPsi & " " & project.Soils(id).RFhs & " drained ")
            End If
        End If
    End Sub
#End Region
End Class
End Namespace
