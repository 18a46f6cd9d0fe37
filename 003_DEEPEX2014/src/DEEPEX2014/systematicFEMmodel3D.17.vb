' Writes one material-definition line per soil to an open text stream, choosing the keyword and
' parameter layout from the soil's FEMmodel code. Three values are derived once up front and
' shared by the branches: a clamped angle b, a bulk-style modulus c and a value d that only
' undrained lines carry. Within most models, IsUndrained and UnDrainedType decide whether Su or c,
' FR and b fill the strength slots. Codes 8 to 10 hand the work to separate handlers, passing d
' and the soil record.
Imports System.IO
Imports System.Math
Imports Microsoft.VisualBasic.FileIO
Imports dx = netDxf
Imports System.Drawing.Color
Imports netDxf.Entities
Imports netDxf.Tables
Imports netDxf
Imports netDxf.Blocks
Imports netDxf.Units
Imports netDxf.Header
Imports Microsoft.VisualBasic.ApplicationServices
Imports DEEPEX2014.MPMmodel3D

Namespace DEEPEX2014
Partial Class systematicFEMmodel3D

    ''' <summary>
    ''' i is written as the material number, id indexes project.Soils, and outputfile must already
    ''' be open; a FEMmodel code outside 0 to 10 writes nothing because the Select has no Case Else.
    ''' </summary>
    Public Sub userDefinedMaterials(ByVal i As Integer, ByVal id As Integer, ByVal outputfile As StreamWriter)
        ' Used only by case 1, where each stiffness is scaled by 2 * a = 1.7, so E = 10000 is
        ' written as 17000.
        Dim a As Double = 0.85
        ' Raises yAngle to at least 5, then caps it at FR; yAngle 2 with FR 30 gives 5, yAngle 40
        ' gives 30, and because Min is applied last, FR 3 gives 3.
        Dim b As Double = Min(Max(5, project.Soils(id).yAngle), project.Soils(id).FR)
        ' E / (3(1 - 2v)) with Poisson's ratio capped at 0.495 so the divisor stays at least 0.01
        ' even for v = 0.5; E = 10000 and v = 0.3 give 10000 / 3 / 0.4 ≈ 8333.3.
        Dim c As Double = project.Soils(id).E / 3 / (1 - 2 * Min(0.495, project.Soils(id).v))
        ' The cap applies inside the bracket but the divisor uses the raw v; for E = 10000 and v =
        ' 0.3, 300 × 0.199 × 8333.3 / 1.3 ≈ 382692, and v at or above 0.495 drives the value
        ' toward 1.2 × c.
        Dim d As Double = 300 * (0.499 - Min(0.495, project.Soils(id).v)) * c / (1 + project.Soils(id).v)
        Select Case project.Soils(id).FEMmodel
            ' Shares the MohrCoulombSmoothOpt keyword with case 1, but writes E unscaled in all
            ' three stiffness slots and 0 in place of m.
            Case 0 'MohrCoulomb
                If project.Soils(id).IsUndrained = True Then
                    ' UnDrainedType 1 puts Su × ConvC in the cohesion slot with 0.1 in both angle
                    ' slots; 0 writes c × ConvC, FR and b; any other value writes no line for this
                    ' soil.
                    If project.Soils(id).UnDrainedType = 1 Then 'Su
                        outputfile.WriteLine("MohrCoulombSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & 0.0 * project.Soils(id).m & " " & project.Soils(id).Pref & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).Su * project.GeneralInfo.ConvC & " " & 0.1 & " " & 0.1 & " " & project.Soils(id).RFhs & " undrained " & d)
                    ElseIf project.Soils(id).UnDrainedType = 0 Then
                        outputfile.WriteLine("MohrCoulombSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & 0.0 * project.Soils(id).m & " " & project.Soils(id).Pref & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).c * project.GeneralInfo.ConvC & " " & project.Soils(id).FR & " " & b & " " & project.Soils(id).RFhs & " undrained " & d)
                    End If
                Else
                    ' Drained lines end at the word "drained" and do not carry d.
                    outputfile.WriteLine("MohrCoulombSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & project.Soils(id).E & " " & 0.0 * project.Soils(id).m & " " & project.Soils(id).Pref & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).c * project.GeneralInfo.ConvC & " " & project.Soils(id).FR & " " & b & " " & project.Soils(id).RFhs & " drained ")
                End If
            Case 1 'MohrCoulombOpt
                If project.Soils(id).IsUndrained = True Then
                    If project.Soils(id).UnDrainedType = 1 Then 'Su
                        ' Differs from case 0 only in stiffness scaling by 1.7 and in passing m
                        ' through unchanged.
                        outputfile.WriteLine("MohrCoulombSmoothOpt " & i & " " & project.Soils(id).E * 2 * a & " " & project.Soils(id).E * 2 * a & " " & project.Soils(id).E * 2 * a & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).Su * project.GeneralInfo.ConvC & " " & 0.1 & " " & 0.1 & " " & project.Soils(id).RFhs & " undrained " & d)
                    ElseIf project.Soils(id).UnDrainedType = 0 Then
                        outputfile.WriteLine("MohrCoulombSmoothOpt " & i & " " & project.Soils(id).E * 2 * a & " " & project.Soils(id).E * 2 * a & " " & project.Soils(id).E * 2 * a & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).c * project.GeneralInfo.ConvC & " " & project.Soils(id).FR & " " & b & " " & project.Soils(id).RFhs & " undrained " & d)
                    End If
                Else
                    outputfile.WriteLine("MohrCoulombSmoothOpt " & i & " " & project.Soils(id).E * 2 * a & " " & project.Soils(id).E * 2 * a & " " & project.Soils(id).E * 2 * a & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).c * project.GeneralInfo.ConvC & " " & project.Soils(id).FR & " " & b & " " & project.Soils(id).RFhs & " drained ")
                End If
            Case 2 'Hardening Soil
                If project.Soils(id).IsUndrained = True Then
                    If project.Soils(id).UnDrainedType = 1 Then 'Su
                        ' Three stiffness slots take E, Eoed and rEur × E, so rEur acts as a ratio
                        ' to E rather than an absolute value.
                        outputfile.WriteLine("HardeningSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).Eoed & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).Su * project.GeneralInfo.ConvC & " " & 0.1 & " " & 0.1 & " " & project.Soils(id).RFhs & " undrained " & d)
                    ElseIf project.Soils(id).UnDrainedType = 0 Then
                        outputfile.WriteLine("HardeningSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).Eoed & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).c * project.GeneralInfo.ConvC & " " & project.Soils(id).FR & " " & b & " " & project.Soils(id).RFhs & " undrained " & d)
                    End If
                Else
                    outputfile.WriteLine("HardeningSmoothOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).Eoed & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).c * project.GeneralInfo.ConvC & " " & project.Soils(id).FR & " " & b & " " & project.Soils(id).RFhs & " drained ")
                End If
            Case 3 'Hardening Soil Small
                If project.Soils(id).IsUndrained = True Then
                    ' No UnDrainedType check here: every undrained soil uses Su with 0.1 angles;
                    ' the line carries E, rEur × E, Go and g70 before m.
                    outputfile.WriteLine("HardeningSmallOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).Go & " " & project.Soils(id).g70 & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).Su * project.GeneralInfo.ConvC & " " & 0.1 & " " & 0.1 & " " & project.Soils(id).RFhs & " undrained " & d)
                Else
                    outputfile.WriteLine("HardeningSmallOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).Go & " " & project.Soils(id).g70 & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).c * project.GeneralInfo.ConvC & " " & project.Soils(id).FR & " " & b & " " & project.Soils(id).RFhs & " drained ")
                End If
            Case 4 'Hoek Brown Mohr

                ' mb is derived from GSI alone, smod from GSI and Dhb, and mim scales mi by an
                ' exponential of GSI and Dhb; with GSI = 100, smod = 1 and mim = mi for any Dhb
                ' that leaves the divisors nonzero (Dhb 3 or 2 makes one divisor zero).
                Dim mb As Double = 0.5 + 1 / 6 * (Exp(-project.Soils(id).GSI / 15) - Exp(-40 / 6))
                Dim smod As Double = Exp((project.Soils(id).GSI - 100) / (9 - 3 * project.Soils(id).Dhb))
                Dim mim As Double = project.Soils(id).mi * Exp((project.Soils(id).GSI - 100) / (28 - 14 * project.Soils(id).Dhb))
                Dim scin As Double = project.Soils(id).sci
                ' Writes raw v without the 0.495 cap and always labels the material drained,
                ' whatever IsUndrained says; RFhs and d are not written.
                outputfile.WriteLine("HoekBrown " & i & " " & project.Soils(id).E & " " & project.Soils(id).v & " " & mb & " " & smod & " " & mim & " " & scin & " " & b & " drained ")
            Case 5 'DruckerPrager
                'DruckerPragerOpt lines 3D
                If project.Soils(id).IsUndrained = True Then
                    ' Undrained Drucker-Prager lines append d followed by a literal 0, while the
                    ' drained form stops after b and has no RFhs.
                    outputfile.WriteLine("DruckerPragerOpt " & i & " " & project.Soils(id).E & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).Su * project.GeneralInfo.ConvC & " " & 0.1 & " " & 0.1 & " undrained " & d & " " & 0)
                Else
                    outputfile.WriteLine("DruckerPragerOpt " & i & " " & project.Soils(id).E & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).c * project.GeneralInfo.ConvC & " " & project.Soils(id).FR & " " & b & " drained ")
                End If
            Case 6  'Hardening Matsuoka
                If project.Soils(id).IsUndrained = True Then
                    ' Same slot layout as case 2, but undrained soils always use Su without
                    ' checking UnDrainedType.
                    outputfile.WriteLine("HardeningMatsuokaOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).Eoed & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).Su * project.GeneralInfo.ConvC & " " & 0.1 & " " & 0.1 & " " & project.Soils(id).RFhs & " undrained " & d)
                Else
                    outputfile.WriteLine("HardeningMatsuokaOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).Eoed & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).c * project.GeneralInfo.ConvC & " " & project.Soils(id).FR & " " & b & " " & project.Soils(id).RFhs & " drained ")
                End If
            Case 7  'Hardening
                If project.Soils(id).IsUndrained = True Then
                    ' Like case 7's neighbours but without Eoed, so the line has one fewer
                    ' stiffness value than HardeningMatsuokaOpt.
                    outputfile.WriteLine("HardeningOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).Su * project.GeneralInfo.ConvC & " " & 0.1 & " " & 0.1 & " " & project.Soils(id).RFhs & " undrained " & d)
                Else
                    outputfile.WriteLine("HardeningOpt " & i & " " & project.Soils(id).E & " " & project.Soils(id).rEur * project.Soils(id).E & " " & project.Soils(id).m & " " & project.Soils(id).Pref & " " & Min(0.495, project.Soils(id).v) & " " & project.Soils(id).c * project.GeneralInfo.ConvC & " " & project.Soils(id).FR & " " & b & " " & project.Soils(id).RFhs & " drained ")
                End If
            Case 8 'BoundingSurface
                ' Cases 8 to 10 delegate to handlers given the same i, id, stream and d plus the
                ' soil record, so their output depends on those handlers.
                HandleBoundingSurfaceModel(i, id, outputfile, d, project.Soils(id))
            Case 9 'NorSand
                HandleNorSandModel(i, id, outputfile, d, project.Soils(id))
            Case 10 'CWS
                HandleCombinedModel(i, id, outputfile, d, project.Soils(id))
        End Select
    End Sub
End Class
End Namespace
