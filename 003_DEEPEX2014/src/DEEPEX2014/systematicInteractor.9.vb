' Turns one soil record into a single text line of material parameters and appends it to a writer
' the caller has opened. The record comes from the shared Mysoils array, and settings come from
' DS. The line is chosen by soil type, then by drainage flags, then by model number, and for Model
' 1 by DS.FE_HardeningSoil_Solution. Each line holds a keyword, the layer index and
' space-separated values. Numbers are joined through default string conversion, so their format
' follows the current culture. The writer is neither flushed nor closed here.
Option Strict Off
Option Explicit On
Imports GMap.NET.MapProviders
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports System.IO
Imports Clipper2Lib
Imports System.IO.Path
Imports System.Math
Imports OpenTK.Graphics.OpenGL
Imports ZedGraph

Namespace DEEPEX2014
Partial Class systematicInteractor
    ''' <summary>
    ''' Writes one material line for layer i from the parameters of Mysoils(id). Nothing is written
    ''' when Model or DS.FE_HardeningSoil_Solution matches no branch. SoilType 0 lines never carry a
    ''' tension flag.
    ''' </summary>
    Sub simplifiedAnalysisCorellatedMaterials(i As Integer, id As Integer, ByVal outputfile As StreamWriter)
        Dim cMolezDepth As Double = 0.0001
        Dim commitCurvatureDistance As Double = 1
        ' Scales stiffness only in ExponentialOpt lines, which write E*2*0.85, so E = 20000 is
        ' written as 34000.
        Dim contraction As Double = 0.85
        ' Clamps the angle to at least 5 and at most FR, with the FR cap applied last. yAngle 0
        ' with FR 30 gives 5, yAngle 40 with FR 30 gives 30, and FR 3 gives 3 whatever yAngle is.
        ' Branches that do not re-clamp write this value.
        Dim yAngle As Double = Min(Max(5, Mysoils(id).yAngle), Mysoils(id).FR)
        If Mysoils(id).SoilType = 0 Then
            ' Models 0 and 2 produce the same Mohr–Coulomb line.
            If Mysoils(id).Model = 0 Or Mysoils(id).Model = 2 Then
                ' Fields after the index are E, v, c converted by ConvC, FR, the clamped angle and
                ' the drainage word.
                outputfile.WriteLine("MohrCoulombOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & "drained ")
            ElseIf Mysoils(id).Model = 1 Then
                If DS.FE_HardeningSoil_Solution = 0 Then
                    ' The unloading stiffness is written as rEur*E, so rEur 3 with E 20000 writes
                    ' 60000.
                    outputfile.WriteLine("ExponentialOpt " & i & " " & Mysoils(id).E * 2 * contraction & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & "drained ")
                ElseIf DS.FE_HardeningSoil_Solution = 1 Then
                    ' Repeats the clamp from the top, so the value does not change.
                    yAngle = Min(Max(5, Mysoils(id).yAngle), Mysoils(id).FR)
                    ' E is written twice, once for each of two stiffness slots.
                    outputfile.WriteLine("HardeningSmoothOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & Mysoils(id).RFhs & " drained ")
                ElseIf DS.FE_HardeningSoil_Solution = 2 Then
                    ' The floor rises to 10 but stays capped by FR. yAngle 7 with FR 30 gives 10,
                    ' and FR 8 gives 8.
                    yAngle = Min(Max(10, Mysoils(id).yAngle), Mysoils(id).FR)
                    outputfile.WriteLine("HardeningOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & Mysoils(id).RFhs & " drained ")
                End If
            ElseIf Mysoils(id).Model = 3 Then
                yAngle = Min(Max(10, Mysoils(id).yAngle), Mysoils(id).FR)
                ' This keyword adds Go and g70 between the unloading stiffness and m.
                outputfile.WriteLine("HardeningSmallOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).Go & " " & Mysoils(id).g70 & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & Mysoils(id).RFhs & " drained ")
            End If
        ElseIf Mysoils(id).SoilType = 1 Then
            If Mysoils(id).IsUndrained = True Then
                ' Poisson's ratio is capped at 0.495 so that 1-2v stays positive, since v = 0.5
                ' would divide by zero. For E 30000 and v 0.3, this gives 30000/3/0.4 = 25000.
                Dim Eoed = Mysoils(id).E / 3 / (1 - 2 * Min(0.495, Mysoils(id).v))
                ' For the same inputs this gives 300*0.2*25000/1.3 ≈ 1153846. The divisor uses the
                ' uncapped v.
                Dim cmax = 300 * (0.5 - Min(0.495, Mysoils(id).v)) * Eoed / (1 + Mysoils(id).v)
                Dim tension As Integer
                ' The flag is 1 only when the cutoff mode is 0; any other mode gives 0.
                If DS.FE_TensionCutoffMode = 0 Then tension = 1 Else tension = 0
                ' UnDrainedType 1 writes Su, converted by ConvC, as the strength, with both angle
                ' fields fixed at 0.1. Values of UnDrainedType other than 0 or 1 write nothing.
                If Mysoils(id).UnDrainedType = 1 Then
                    If Mysoils(id).Model = 0 Or Mysoils(id).Model = 2 Then
                        ' Mohr–Coulomb and Exponential lines end with cmax followed by the tension
                        ' flag.
                        outputfile.WriteLine("MohrCoulombOpt " & i & " " & Mysoils(id).E & " " & Min(0.495, Mysoils(id).v) & " " & Mysoils(id).Su * DS.ProjectInfo.ConvC & " " & 0.1 & " " & 0.1 & " " & "undrained " & cmax & " " & tension)
                    ElseIf Mysoils(id).Model = 1 Then
                        If DS.FE_HardeningSoil_Solution = 0 Then
                            outputfile.WriteLine("ExponentialOpt " & i & " " & Mysoils(id).E * 2 * contraction & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Min(0.495, Mysoils(id).v) & " " & Mysoils(id).Su * DS.ProjectInfo.ConvC & " " & 0.1 & " " & 0.1 & " " & "undrained " & cmax & " " & tension)
                        ElseIf DS.FE_HardeningSoil_Solution = 1 Then
                            ' Hardening lines in the undrained branches end with cmax and carry no
                            ' tension flag.
                            outputfile.WriteLine("HardeningSmoothOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Min(0.495, Mysoils(id).v) & " " & Mysoils(id).Su * DS.ProjectInfo.ConvC & " " & 0.1 & " " & 0.1 & " " & Mysoils(id).RFhs & " " & "undrained " & cmax)
                        ElseIf DS.FE_HardeningSoil_Solution = 2 Then
                            outputfile.WriteLine("HardeningOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Min(0.495, Mysoils(id).v) & " " & Mysoils(id).Su * DS.ProjectInfo.ConvC & " " & 0.1 & " " & 0.1 & " " & Mysoils(id).RFhs & " " & "undrained " & cmax)
                        End If
                    ElseIf Mysoils(id).Model = 3 Then
                        ' Model 3 writes v as stored, without the 0.495 cap used by the other
                        ' models in this branch.
                        outputfile.WriteLine("HardeningSmallOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).Go & " " & Mysoils(id).g70 & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).Su * DS.ProjectInfo.ConvC & " " & 0.1 & " " & 0.1 & " " & Mysoils(id).RFhs & " undrained " & cmax)
                    End If
                ElseIf Mysoils(id).UnDrainedType = 0 Then
                    ' UnDrainedType 0 keeps c, FR and the clamped angle but marks the line
                    ' undrained.
                    If Mysoils(id).Model = 0 Or Mysoils(id).Model = 2 Then
                        outputfile.WriteLine("MohrCoulombOpt " & i & " " & Mysoils(id).E & " " & Min(0.495, Mysoils(id).v) & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & "undrained " & cmax & " " & tension)
                    ElseIf Mysoils(id).Model = 1 Then
                        If DS.FE_HardeningSoil_Solution = 0 Then
                            ' In this branch every hardening variant uses the angle from the top
                            ' clamp, with a floor of 5, rather than the floor of 10 applied in the
                            ' drained branches.
                            outputfile.WriteLine("ExponentialOpt " & i & " " & Mysoils(id).E * 2 * contraction & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Min(0.495, Mysoils(id).v) & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & "undrained " & cmax & " " & tension)
                        ElseIf DS.FE_HardeningSoil_Solution = 1 Then
                            outputfile.WriteLine("HardeningSmoothOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Min(0.495, Mysoils(id).v) & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & Mysoils(id).RFhs & " undrained " & cmax)
                        ElseIf DS.FE_HardeningSoil_Solution = 2 Then
                            outputfile.WriteLine("HardeningOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Min(0.495, Mysoils(id).v) & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & Mysoils(id).RFhs & " undrained " & cmax)
                        End If
                    ElseIf Mysoils(id).Model = 3 Then
                        outputfile.WriteLine("HardeningSmallOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).Go & " " & Mysoils(id).g70 & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & Mysoils(id).RFhs & " undrained " & cmax)
                    End If
                End If
            Else
                Dim tension As Integer
                If DS.FE_TensionCutoffMode = 0 Then tension = 1 Else tension = 0
                Dim Eoed = Mysoils(id).E / 3 / (1 - 2 * Min(0.495, Mysoils(id).v))
                Dim cmax = 300 * (0.5 - (Mysoils(id).v)) * Eoed / (1 + Mysoils(id).v)
                If Mysoils(id).Model = 0 Or Mysoils(id).Model = 2 Then
                    ' In drained SoilType 1 output, only this Mohr–Coulomb line appends the
                    ' tension flag after the drainage word.
                    outputfile.WriteLine("MohrCoulombOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & "drained " & tension)
                ElseIf Mysoils(id).Model = 1 Then
                    If DS.FE_HardeningSoil_Solution = 0 Then
                        outputfile.WriteLine("ExponentialOpt " & i & " " & Mysoils(id).E * 2 * contraction & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & "drained ")
                    ElseIf DS.FE_HardeningSoil_Solution = 1 Then
                        ' Same clamp as at the top, so the angle is unchanged.
                        yAngle = Min(Max(5, Mysoils(id).yAngle), Mysoils(id).FR)
                        outputfile.WriteLine("HardeningSmoothOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & Mysoils(id).RFhs & " drained ")
                    ElseIf DS.FE_HardeningSoil_Solution = 2 Then
                        ' Floor of 10 for HardeningOpt, capped by FR.
                        yAngle = Min(Max(10, Mysoils(id).yAngle), Mysoils(id).FR)
                        outputfile.WriteLine("HardeningOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & Mysoils(id).RFhs & " drained ")
                    End If
                ElseIf Mysoils(id).Model = 3 Then
                    ' Model 3 also gets the floor of 10.
                    yAngle = Min(Max(10, Mysoils(id).yAngle), Mysoils(id).FR)
                    outputfile.WriteLine("HardeningSmallOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).Go & " " & Mysoils(id).g70 & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & Mysoils(id).RFhs & " drained ")
                End If
            End If
        Else
            ' Covers every SoilType other than 0 and 1.
            Dim tension As Integer
            ' Only SoilType 5 with Model 4 writes a Hoek–Brown line. SoilType 5 with any other
            ' model falls through to the generic lines below.
            If Mysoils(id).SoilType = 5 Then
                If Mysoils(id).Model = 4 Then
                    ' The generalized Hoek–Brown exponent 0.5 + (exp(-GSI/15) - exp(-20/3))/6. GSI
                    ' 100 gives exactly 0.5, and GSI 0 gives about 0.6665.
                    Dim GSI0 As Double = 0.5 + 1.0 / 6.0 * (Exp(-Mysoils(id).GSI / 15) - Exp(-20.0 / 3.0))
                    ' exp((GSI-100)/(9-3*Dhb)). GSI 100 gives 1, and GSI 55 with Dhb 0 gives
                    ' exp(-5) ≈ 0.0067.
                    Dim Ehig As Double = Exp((Mysoils(id).GSI - 100) / (9 - 3 * Mysoils(id).Dhb))
                    ' mi*exp((GSI-100)/(28-14*Dhb)). GSI 55 with Dhb 0 gives about 0.20*mi.
                    Dim Am As Double = Mysoils(id).mi * Exp((Mysoils(id).GSI - 100) / (28 - 14 * Mysoils(id).Dhb))
                    Dim sigci As Double = Mysoils(id).sci
                    ' The angle written here is the one clamped at the top, with a floor of 5 and
                    ' a cap of FR.
                    outputfile.WriteLine("HoekBrown " & i & " " & Mysoils(id).E & " " & Mysoils(id).v & " " & GSI0 & " " & Ehig & " " & Am & " " & sigci & " " & yAngle & " " & "drained ")
                    ' Returning here keeps the generic lines below from also being written, so
                    ' exactly one line is produced.
                    Return
                End If
            End If
            ' Same rule as before: the flag is 1 only for cutoff mode 0.
            If DS.FE_TensionCutoffMode = 0 Then tension = 1 Else tension = 0
            If Mysoils(id).Model = 0 Or Mysoils(id).Model = 2 Then
                ' Two spaces are written between "drained" and the flag.
                outputfile.WriteLine("MohrCoulombOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & "drained  " & tension)
            ElseIf Mysoils(id).Model = 1 Then
                ' Unlike the SoilType 0 branch, no re-clamp happens here, so Solutions 1 and 2 use
                ' the top clamp with its floor of 5.
                If DS.FE_HardeningSoil_Solution = 0 Then
                    outputfile.WriteLine("ExponentialOpt " & i & " " & Mysoils(id).E * 2 * contraction & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & "drained ")
                ElseIf DS.FE_HardeningSoil_Solution = 1 Then
                    outputfile.WriteLine("HardeningSmoothOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & Mysoils(id).RFhs & " drained ")
                ElseIf DS.FE_HardeningSoil_Solution = 2 Then
                    outputfile.WriteLine("HardeningOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & Mysoils(id).RFhs & " drained ")
                End If
            ElseIf Mysoils(id).Model = 3 Then
                ' Only Model 3 in this branch raises the floor to 10, still capped by FR.
                yAngle = Min(Max(10, Mysoils(id).yAngle), Mysoils(id).FR)
                ' Field order matches the other HardeningSmallOpt lines: E, rEur*E, Go, g70, m,
                ' Pref, v, converted c, FR, angle, RFhs.
                outputfile.WriteLine("HardeningSmallOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).Go & " " & Mysoils(id).g70 & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & yAngle & " " & Mysoils(id).RFhs & " drained ")
            End If
        End If
    End Sub
End Class
End Namespace
