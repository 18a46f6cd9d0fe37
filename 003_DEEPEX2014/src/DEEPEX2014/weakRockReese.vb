' Builds lateral spring curves for a weak-rock layer. inputweakRockReese stores the strength, the
' modulus and a reduction factor derived from RQD. Pu gives the ultimate resistance at a depth.
' The two recorders turn that resistance and an empirical stiffness into a ten-point curve, either
' as a command line written to file 1 or as mirrored 21-entry arrays. Each of the three
' depth-based methods repeats the same depth shift and resistance formula, so a change must be
' made in every one of them.
Namespace DEEPEX2014

 Public Class weakRockReese
    Inherits Layer

    Dim uniaxialQu As Single, ar As Single, Ei As Single, krm As Single
    Public Sub New()

    End Sub
    Public Overrides Sub inputweakRockReese(ByVal gwater, startingDepth, endingDepth, _
                                            qu, Vstress, specificWeight, E, RQD, krm)

        gw = gwater
        stressZ = Vstress
        If UnderWater = True Then gb = specificWeight - gw Else gb = specificWeight
        zi = startingDepth
        zf = endingDepth
        uniaxialQu = qu
        ' A negative strength falls back to 30.
        If uniaxialQu < 0 Then uniaxialQu = 30.0
        ' RQD 100 gives 1/3 and RQD 0 gives 1; for example, RQD 70 gives 0.2 + 0.333 = 0.533.
        ar = ((100 - RQD) * (2 / 3)) / 100 + 1.0# / 3
        Ei = E
        Me.krm = krm
    End Sub

    Public Overrides Function Pu(zz, D, theta)
        ' Depth is measured from zo and shifted by zgeor; the formulas below treat -zi1 as the
        ' depth.
        Dim zi1 As Single = zz - zo
        Dim zf1 As Single = zi - zo
        zi1 = zi1 + zgeor
        zf1 = zf1 + zgeor
        Dim alpha As Double = 1.0, pultimate As Single

        ' Within three diameters the factor 1 - 1.4*zi1/D grows with depth and reaches 1 + 4.2 =
        ' 5.2 at -zi1 = 3D, matching the deeper constant, so the resistance is continuous.
        If -zi1 <= 3 * D Then
            pultimate = alpha * ar * uniaxialQu * D * (1.0 - 1.4 * zi1 / D)

        Else
            pultimate = alpha * 5.2 * ar * uniaxialQu * D
        End If

        Return pultimate

    End Function


    Public Overrides Sub MaterialRecorder(ByVal materialId, ByRef zz, ByVal D, ByVal L, a, Optional Pmult = 1, Optional Umult = 1)

        Dim zi1 As Single = zz - zo
        Dim zf1 As Single = zi - zo
        zi1 += zgeor
        zf1 += zgeor
        Dim alpha As Single = 1
        If a <> 0 Then
        End If
        Dim pultimate As Single, yempirical As Single

        If -zi1 <= 3 * D Then
            pultimate = alpha * ar * uniaxialQu * D * (1.0 - 1.4 * zi1 / D)

            ' Rises linearly from 100 at zero depth to 500 at 3D, then stays at 500.
            yempirical = 100 + 400 * -zi1 / (3 * D)

        Else
            pultimate = alpha * 5.2 * ar * uniaxialQu * D
            yempirical = 500

        End If

        Dim Gempirical As Single = Ei * yempirical
        Dim umaxrock As Single
        Dim krmx As Single = krm * D
        ' Displacement at the end of the first curve segment, capped at 0.99 times krm*D.
        umaxrock = Math.Min(0.99 * krmx, (pultimate / (2 * krmx ^ 0.25 * Gempirical)) ^ 1.3333)
        Dim line1 As String = ""
        ' The points are (u, L*Pmult*pu/2*(u/krmx)^0.25) for u = umaxrock and for 2, 4, ..., 16
        ' times krmx. At 16 the factor 16^0.25 = 2 makes the resistance equal pu, and the last
        ' point at 18 krmx keeps it flat.
        line1 = line1 & " " & (Umult * umaxrock) & " " & L * Pmult * (pultimate / 2 * (umaxrock / krmx) ^ 0.25)
        For ii = 1 To 8
            line1 = line1 & " " & (Umult * (2 * ii * krmx)) & " " & L * Pmult * (pultimate / 2 * (2 * ii) ^ 0.25)
        Next

        line1 = line1 & " " & (Umult * (18 * krmx)) & " " & L * Pmult * pultimate

        PrintLine(1, "uniaxialMaterial MultiLinear " & materialId & " " & line1)

    End Sub

    Public Overrides Sub MaterialRecorderDeepFEM(ByRef Pfem() As Object, ByRef Ufem() As Object, ByVal materialId As Object, ByRef zz As Object, ByVal D As Object, ByVal L As Object, ByVal a As Object, Optional Pmult As Object = 1, Optional Umult As Object = 1)


        Dim zi1 As Single = zz - zo
        Dim zf1 As Single = zi - zo
        zi1 += zgeor
        zf1 += zgeor
        Dim alpha As Single = 1
        If a <> 0 Then
        End If

        Dim pultimate As Single, yempirical As Single
        If -zi1 <= 3 * D Then
            pultimate = alpha * ar * uniaxialQu * D * (1.0 - 1.4 * zi1 / D)
            yempirical = 100 + 400 * -zi1 / (3 * D)
        Else
            pultimate = alpha * 5.2 * ar * uniaxialQu * D
            yempirical = 500

        End If

        Dim Gempirical As Single = Ei * yempirical
        Dim krmx As Single = krm * D, umaxrock As Single

        umaxrock = Math.Min(0.99 * krmx, (pultimate / (2 * krmx ^ 0.25 * Gempirical)) ^ 1.3333)

        ' Index 10 is the origin. Indices 11-20 hold the same points as MaterialRecorder, and
        ' indices 9 down to 0 hold their negated mirror.
        Ufem = New Object(20) {}
        Pfem = New Object(20) {}
        Ufem(10) = 0
        Pfem(10) = 0
        Ufem(9) = -Umult * umaxrock
        Ufem(11) = Umult * umaxrock
        Pfem(9) = -Pmult * L * (pultimate / 2 * (umaxrock / krmx) ^ 0.25)
        Pfem(11) = Pmult * L * (pultimate / 2 * (umaxrock / krmx) ^ 0.25)
        For ii = 1 To 8
            Ufem(9 - ii) = -Umult * (2 * ii * krmx)
            Ufem(11 + ii) = Umult * (2 * ii * krmx)
            Pfem(9 - ii) = -Pmult * L * (pultimate / 2 * (2 * ii) ^ 0.25)
            Pfem(11 + ii) = Pmult * L * (pultimate / 2 * (2 * ii) ^ 0.25)
        Next

        Ufem(0) = -Umult * (18 * krmx)
        Ufem(20) = Umult * (18 * krmx)
        Pfem(0) = -Pmult * L * pultimate
        Pfem(20) = Pmult * L * pultimate

    End Sub

End Class
End Namespace
