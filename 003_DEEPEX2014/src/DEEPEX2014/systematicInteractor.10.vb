' Turns soil records into constitutive-model lines for an external finite-element input file, and
' saves every element collection to one text file. userDefinedMaterials reads the soil at index id
' from Mysoils and picks a line format from its FEMmodel code (0 to 10), its drainage flag and its
' undrained type. Models 8 to 10 are handed to systematicFEMmodel3D handlers with a factor already
' worked out here. recordElements opens elements.txt in a folder and has each element object write
' itself to the shared writer in a fixed order.
Option Explicit On

Imports System.IO
Imports Elegant.Ui
Imports VectorOperations 'this contains all the extensions of standard classes that are related to vector introduction
Imports DEEPEX2014.MODmyMath
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_DesignSectionClass
Imports zAxisOrientation = DEEPEX2014.MOD_DesignBoundaryRecord.zAxisOrientation
Imports utilityFunctions = DEEPEX2014.MODutilityFunctions

Namespace DEEPEX2014
Partial Class systematicInteractor

    ''' <summary>
    ''' Writes at most one line to outputfile for soil id, tagged with material number i. A FEMmodel
    ''' code outside 0 to 10 writes nothing. So does an undrained soil whose UnDrainedType is
    ''' neither 0 nor 1, except under model 4. Values are joined with &amp;, so the decimal
    ''' separator follows the current culture.
    ''' </summary>
    Public Sub userDefinedMaterials(ByVal i As Integer, ByVal id As Integer, ByVal outputfile As StreamWriter)
        ' Only used by the Exponential model, which writes E * 2 * alfa, that is 1.7 * E.
        Dim alfa As Double = 0.85
        ' Raises yAngle to at least 5, then caps it at FR. For example, yAngle 2 with FR 30 gives
        ' 5, and yAngle 40 with FR 30 gives 30. If FR is below 5, the result is FR.
        Dim myFriendlyPrimaryRoot As Double = Math.Min(Math.Max(5, Mysoils(id).yAngle), Mysoils(id).FR)
        ' Capping v at 0.495 keeps the divisor 1 - 2v at 0.01 or more, so the value stays finite
        ' as v nears 0.5. For example, E = 30000 and v = 0.3 give 30000 / 3 / 0.4 = 25000.
        Dim Gsecant As Object = Mysoils(id).E / 3 / (1 - 2 * Math.Min(0.495, Mysoils(id).v)) 'this is the secant modulus in triaxial test
        ' This factor uses the uncapped v, so v = 0.5 gives 0. Continuing the example, 300 * 0.2 *
        ' 25000 / 1.3 ≈ 1153846. It is appended to every undrained line and passed to models 8 to
        ' 10.
        Dim alphaMatsuprafactor As Object = 300 * (0.5 - Mysoils(id).v) * Gsecant / (1 + Mysoils(id).v)
        ' Each branch from 0 to 3 and 5 to 7 has three variants. Undrained type 1 writes capped v,
        ' Su * ConvC, then the fixed 0.1 0.1 where c, FR and the clamped angle would go. Undrained
        ' type 0 keeps v, c, FR and the angle. Drained lines drop the factor and any trailing 0.
        Select Case (Mysoils(id).FEMmodel)
            Case 0
                If Mysoils(id).IsUndrained = True Then
                    If Mysoils(id).UnDrainedType = 1 Then
                        ' Only strengths are scaled by DS.ProjectInfo.ConvC (Su here, c in other
                        ' branches). Moduli such as E are written unchanged.
                        outputfile.WriteLine("MohrCoulombOpt " & i & " " & Mysoils(id).E & " " & Math.Min(0.495, Mysoils(id).v) & " " & Mysoils(id).Su * DS.ProjectInfo.ConvC & " " & 0.1 & " " & 0.1 & " undrained " & alphaMatsuprafactor & " " & 0)
                    ElseIf Mysoils(id).UnDrainedType = 0 Then
                        outputfile.WriteLine("MohrCoulombOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & myFriendlyPrimaryRoot & " undrained " & alphaMatsuprafactor & " " & 0)
                    End If
                Else
                    ' A drained line has no factor and no trailing 0, so it has fewer fields than
                    ' the undrained lines.
                    outputfile.WriteLine("MohrCoulombOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & myFriendlyPrimaryRoot & " drained ")
                End If

            Case 1
                If Mysoils(id).IsUndrained = True Then
                    If Mysoils(id).UnDrainedType = 1 Then
                        ' The first modulus field is 1.7 * E from alfa, and the unload field is
                        ' the product rEur * E.
                        outputfile.WriteLine("ExponentialOpt " & i & " " & Mysoils(id).E * 2 * alfa & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Math.Min(0.495, Mysoils(id).v) & " " & Mysoils(id).Su * DS.ProjectInfo.ConvC & " " & 0.1 & " " & 0.1 & " undrained " & alphaMatsuprafactor & " " & 0)
                    ElseIf Mysoils(id).UnDrainedType = 0 Then
                        outputfile.WriteLine("ExponentialOpt " & i & " " & Mysoils(id).E * 2 * alfa & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & myFriendlyPrimaryRoot & " undrained " & alphaMatsuprafactor & " " & 0)
                    End If
                Else
                    outputfile.WriteLine("ExponentialOpt " & i & " " & Mysoils(id).E * 2 * alfa & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & myFriendlyPrimaryRoot & " drained ")
                End If

            Case 2
                If Mysoils(id).IsUndrained = True Then
                    If Mysoils(id).UnDrainedType = 1 Then
                        ' Hardening-type lines in models 2, 3, 6 and 7 end with RFhs, the drainage
                        ' word and the factor, with no trailing 0, unlike models 0, 1 and 5.
                        outputfile.WriteLine("HardeningSmoothOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).Eoed & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Math.Min(0.495, Mysoils(id).v) & " " & Mysoils(id).Su * DS.ProjectInfo.ConvC & " " & 0.1 & " " & 0.1 & " " & Mysoils(id).RFhs & " undrained " & alphaMatsuprafactor)
                    ElseIf Mysoils(id).UnDrainedType = 0 Then
                        outputfile.WriteLine("HardeningSmoothOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).Eoed & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & myFriendlyPrimaryRoot & " " & Mysoils(id).RFhs & " undrained " & alphaMatsuprafactor)
                    End If
                Else
                    outputfile.WriteLine("HardeningSmoothOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).Eoed & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & myFriendlyPrimaryRoot & " " & Mysoils(id).RFhs & " drained ")
                End If
            Case 3
                If Mysoils(id).IsUndrained = True Then
                    If Mysoils(id).UnDrainedType = 1 Then
                        ' Unlike model 2, this writes Go and g70 after rEur * E and has no Eoed
                        ' field.
                        outputfile.WriteLine("HardeningSmallOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).Go & " " & Mysoils(id).g70 & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Math.Min(0.495, Mysoils(id).v) & " " & Mysoils(id).Su * DS.ProjectInfo.ConvC & " " & 0.1 & " " & 0.1 & " " & Mysoils(id).RFhs & " undrained " & alphaMatsuprafactor)
                    ElseIf Mysoils(id).UnDrainedType = 0 Then
                        outputfile.WriteLine("HardeningSmallOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).Go & " " & Mysoils(id).g70 & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & myFriendlyPrimaryRoot & " " & Mysoils(id).RFhs & " undrained " & alphaMatsuprafactor)
                    End If
                Else
                    outputfile.WriteLine("HardeningSmallOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).Go & " " & Mysoils(id).g70 & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & myFriendlyPrimaryRoot & " " & Mysoils(id).RFhs & " drained ")
                End If
            Case 4
                ' These three values come from GSI, Dhb and mi. For example, GSI = 100 and Dhb = 0
                ' give mb = 0.5 (the two exponentials cancel), s = exp(0) = 1 and mii = mi.
                Dim mb = 0.5 + 1 / 6 * (Math.Exp(-Mysoils(id).GSI / 15) - Math.Exp(-20 / 3))
                Dim s = Math.Exp((Mysoils(id).GSI - 100) / (9 - 3 * Mysoils(id).Dhb))
                Dim mii = Mysoils(id).mi * Math.Exp((Mysoils(id).GSI - 100) / (28 - 14 * Mysoils(id).Dhb))
                Dim sci = Mysoils(id).sci
                ' This model writes a drained line even when IsUndrained is True, and the factor
                ' is not used.
                outputfile.WriteLine("HoekBrown " & i & " " & Mysoils(id).E & " " & Mysoils(id).v & " " & mb & " " & s & " " & mii & " " & sci & " " & myFriendlyPrimaryRoot & " drained ")

            Case 5
                If Mysoils(id).IsUndrained = True Then
                    If Mysoils(id).UnDrainedType = 1 Then
                        outputfile.WriteLine("DruckerPragerOpt " & i & " " & Mysoils(id).E & " " & Math.Min(0.495, Mysoils(id).v) & " " & Mysoils(id).Su * DS.ProjectInfo.ConvC & " " & 0.1 & " " & 0.1 & " undrained " & alphaMatsuprafactor & " " & 0)
                    ElseIf Mysoils(id).UnDrainedType = 0 Then
                        outputfile.WriteLine("DruckerPragerOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & myFriendlyPrimaryRoot & " undrained " & alphaMatsuprafactor & " " & 0)
                    End If
                Else
                    outputfile.WriteLine("DruckerPragerOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & myFriendlyPrimaryRoot & " drained ")
                End If

            Case 6
                If Mysoils(id).IsUndrained = True Then
                    If Mysoils(id).UnDrainedType = 1 Then
                        outputfile.WriteLine("HardeningMatsuokaOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).Eoed & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Math.Min(0.495, Mysoils(id).v) & " " & Mysoils(id).Su * DS.ProjectInfo.ConvC & " " & 0.1 & " " & 0.1 & " " & Mysoils(id).RFhs & " undrained " & alphaMatsuprafactor)
                    ElseIf Mysoils(id).UnDrainedType = 0 Then
                        outputfile.WriteLine("HardeningMatsuokaOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).Eoed & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & myFriendlyPrimaryRoot & " " & Mysoils(id).RFhs & " undrained " & alphaMatsuprafactor)
                    End If
                Else
                    outputfile.WriteLine("HardeningMatsuokaOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).Eoed & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & myFriendlyPrimaryRoot & " " & Mysoils(id).RFhs & " drained ")
                End If


            Case 7
                If Mysoils(id).IsUndrained = True Then
                    If Mysoils(id).UnDrainedType = 1 Then
                        outputfile.WriteLine("HardeningOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Math.Min(0.495, Mysoils(id).v) & " " & Mysoils(id).Su * DS.ProjectInfo.ConvC & " " & 0.1 & " " & 0.1 & " " & Mysoils(id).RFhs & " undrained " & alphaMatsuprafactor)
                    ElseIf Mysoils(id).UnDrainedType = 0 Then
                        outputfile.WriteLine("HardeningOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & myFriendlyPrimaryRoot & " " & Mysoils(id).RFhs & " undrained " & alphaMatsuprafactor)
                    End If
                Else
                    outputfile.WriteLine("HardeningOpt " & i & " " & Mysoils(id).E & " " & Mysoils(id).rEur * Mysoils(id).E & " " & Mysoils(id).m & " " & Mysoils(id).Pref & " " & Mysoils(id).v & " " & Mysoils(id).c * DS.ProjectInfo.ConvC & " " & Mysoils(id).FR & " " & myFriendlyPrimaryRoot & " " & Mysoils(id).RFhs & " drained ")
                End If

            Case 8 ' Bounding surface model
                ' Models 8 to 10 get the factor and the soil record itself, and the handler
                ' decides what to write.
                systematicFEMmodel3D.HandleBoundingSurfaceModel(i, id, outputfile, alphaMatsuprafactor, Me.Mysoils(id))

            Case 9 ' NorSand model
                systematicFEMmodel3D.HandleNorSandModel(i, id, outputfile, alphaMatsuprafactor, Me.Mysoils(id))

            Case 10 ' Combined model
                systematicFEMmodel3D.HandleCombinedModel(i, id, outputfile, alphaMatsuprafactor, Me.Mysoils(id))

        End Select


    End Sub


    ''' <summary>
    ''' Writes one elements.txt in dir; the path is built by adding "\elements.txt" to dir.
    ''' </summary>
    Sub recordElements(ByVal dir As String)
        Dim path As String = dir & "\elements.txt"
        ' The StreamWriter replaces any existing elements.txt. Using disposes it, which flushes
        ' and closes the file even if a record call throws.
        Using recfile As New StreamWriter(path)

            ' The loop order fixes the block order in the file: soil elements, walls, gravity
            ' walls, tunnels, heel blocks, supports, support elements, concrete facings, soil
            ' nails, dynamic boundaries, then soil reinforcements. An empty collection adds
            ' nothing.
            For i As Integer = 0 To SoilElements.Count - 1
                SoilElements(i).record(recfile)
            Next
            For i As Integer = 0 To walls.Count - 1
                walls(i).record(recfile)
            Next
            For i As Integer = 0 To gravitywalls.Count - 1
                gravitywalls(i).record(recfile)
            Next
            For i As Integer = 0 To tunnels.Count - 1
                tunnels(i).record(recfile)
            Next
            For i As Integer = 0 To heelblocks.Count - 1
                heelblocks(i).record(recfile)
            Next
            For i As Integer = 0 To Supports.Count - 1
                Supports(i).record(recfile)
            Next
            For i As Integer = 0 To SupportElements.Count - 1
                SupportElements(i).record(recfile)
            Next
            For i As Integer = 0 To concretefacings.Count - 1
                concretefacings(i).record(recfile)
            Next
            For i As Integer = 0 To SoilNails.Count - 1
                SoilNails(i).record(recfile)
            Next
            For i As Integer = 0 To DynamicBoundaries.Count - 1
                DynamicBoundaries(i).record(recfile)
            Next
            ' Each object's record writes to the shared writer. Its layout is set by that object's
            ' class, not here.
            For i As Integer = 0 To soilReinforcements.Count - 1
                soilReinforcements(i).record(recfile)
            Next
        End Using


    End Sub


End Class
End Namespace
