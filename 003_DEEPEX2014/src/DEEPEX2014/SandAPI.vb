' Builds lateral soil-spring properties for a sand layer from its friction angle. inputSandAPI
' stores the depths, the water-adjusted unit weight, the overburden and the angle-fitted
' coefficients K, C1, C2, C3 and Dr, and every other method reads those fields, so it must run
' first. Pu, y50 and the two recorders take the smaller of a shallow and a deep resistance term,
' each proportional to the vertical stress at the point. When a is nonzero, Pu and both recorders
' also scale that resistance by an obliquity factor. MaterialRecorder writes one OpenSees
' PySimple1 command to file number 1, while MaterialRecorderDeepFEM returns a 21-point
' resistance-displacement curve through its ByRef arrays.
Namespace DEEPEX2014
''' <summary>
''' API 2019
''' </summary>
Public Class SandAPI
    Inherits Layer

    ''' <summary>
    ''' Friction angle in degrees; it feeds K, C1 to C3 and Dr, and, converted to radians, the
    ''' obliquity factor.
    ''' </summary>
    Dim angle As Single
    Dim K As Single
    ''' <summary>
    ''' Coefficients fitted to the angle in inputSandAPI; Dr is 4*angle - 100, so an angle of 35
    ''' gives 40.
    ''' </summary>
    Dim C1, C2, C3, Dr As Single
    ''' <summary>
    ''' Selects the flat 0.9 factor of the cyclic curve instead of the depth-dependent static
    ''' factor.
    ''' </summary>
    Dim iscyclic As Boolean

    Public Overrides Sub inputSandAPI(ByVal gwater, ByVal startingDepth, ByVal endingDepth, ByVal angle, ByVal Vstress, ByVal specificWeight, ByVal cyclic, Optional ByVal Ksub = 0)
        Me.iscyclic = CBool(cyclic)
        gw = CSng(gwater)
        stressZ = CSng(Vstress)
        ' With UnderWater set, the water weight is subtracted so stresses grow at the submerged
        ' rate; for example, 20 with gw 10 gives gb 10.
        If UnderWater = True Then
            gb = CSng(specificWeight - gw)
        Else : gb = CSng(specificWeight)
        End If
        zi = CSng(startingDepth)
        zf = CSng(endingDepth)
        Me.angle = CSng(angle)
        Me.Dr = CSng(4 * angle - 100)
        ' Zero or a negative Ksub selects the fitted K curves; a positive value is used as given.
        If Ksub <= 0 Then
            If UnderWater = True Then
                ' The quartic fits apply at 29 degrees and above; below that the constant replaces
                ' them.
                K = -10.61 * angle ^ 4 + 1485.14 * angle ^ 3 - 77526.37 * angle ^ 2 + 1792098.14 * angle - 15484757.63
                If angle < 29 Then
                    K = 3239.3
                End If
            Else
                K = -14.63883705 * angle ^ 4 + 2048.957093 * angle ^ 3 - 106866.6963 * angle ^ 2 + 2467826.316 * angle - 21307561.58
                If angle < 29 Then
                    K = 2753.2
                End If
            End If
        Else
            K = CSng(Ksub)
        End If

        ' C1 and C2 weight depth and diameter in the shallow term, and C3 scales the deep term
        ' used by Pu, y50 and both recorders.
        C1 = 0.0075 * angle ^ 2 - 0.26 * angle + 2.951
        C2 = 0.0029 * angle ^ 2 - 0.0314 * angle + 1.039
        C3 = CSng(0.627 * Math.Exp(0.1271 * angle))
    End Sub

    Public Overrides Function Pu(ByVal zz, ByVal D, ByVal a)
        ' depth is negative below the reference, so -depth is a positive embedment; both values
        ' are shifted by zgeor.
        Dim depth As Single = zz - zo 'Z inside the layer
        Dim depth1 As Single = zi - zo 'Top of the layer
        depth = depth + zgeor
        depth1 = depth1 + zgeor


        Dim Pmult As Double = a 'Obliquity angle
        Dim fmult As Double = 1
        If Not Pmult = 0 Then 'Obliquity impact
            Dim Ka As Single
            Dim Kp As Single
            Dim delta As Single 'Wall-soil interface frictional angle
            Dim phi As Single 'internal friction angle in rad

            delta = 0

            ' The wall angle is taken as 90 degrees plus a, in radians; with delta zero the same
            ' expression gives Ka here and Kp once the angle is reset to 90 degrees.
            Pmult = (Pmult + 90) * 2 * Math.PI / 360
            phi = angle * 2 * Math.PI / 360
            Ka = (Math.Sin(Pmult - phi) ^ 2 / (Math.Sin(Pmult) ^ 2 * Math.Sin(Pmult + delta)) * 1 / (1 - Math.Sqrt(Math.Sin(phi + delta) * Math.Sin(phi) / (Math.Sin(Pmult + delta) * Math.Sin(Pmult)))) ^ 2)
            Pmult = Math.PI / 2
            ' At 90 degrees with delta zero this reduces to (1+sin phi)/(1-sin phi), for example 3
            ' when phi is 30 degrees.
            Kp = (Math.Sin(Pmult - phi) ^ 2 / (Math.Sin(Pmult) ^ 2 * Math.Sin(Pmult + delta)) * 1 / (1 - Math.Sqrt(Math.Sin(phi + delta) * Math.Sin(phi) / (Math.Sin(Pmult + delta) * Math.Sin(Pmult)))) ^ 2)

            ' The Ka/Kp ratio is scaled by a term linear in Dr (0.75 for Dr 40) times sin a, then
            ' clamped between 0.5 and 1.8.
            fmult = (Ka / Kp) * (1 - (-0.05 * Dr + 2.75) * Math.Sin(a * 2 * Math.PI / 360))
            fmult = Math.Max(0.5, fmult)
            fmult = Math.Min(1.8, fmult)
        End If

        If iscyclic = True Then
            ' Vertical stress is Stressz plus gb times the distance below the layer top, and the
            ' resistance is the smaller of the shallow and deep terms. Cyclic uses a flat 0.9,
            ' while static uses max(0.9, 3 - 0.8 z/D); for example, z 2 and D 1 give 1.4.
            Return fmult * 0.9 * Math.Min((C1 * -depth + C2 * D) * (Stressz + gb * -(depth - depth1)), (C3 * D * (Stressz + gb * -(depth - depth1)))) ' API 2019 Cyclic

        Else : Return fmult * Math.Max(0.9, (3 - (0.8 * -depth / D))) * Math.Min((C1 * -depth + C2 * D) * (Stressz + gb * -(depth - depth1)), (C3 * D * (Stressz + gb * -(depth - depth1)))) ' API 2019 Static
        End If

    End Function

    Public Overrides Function y50(ByRef zz, ByVal D) As Object
        Dim depth As Single = zz - zo 'Z inside the layer
        Dim depth1 As Single = zi - zo 'Top of the layer
        ' Computes the static resistance of Pu from depths without the zgeor shift and without the
        ' obliquity factor, whatever iscyclic holds.
        Dim C3D As Single = CSng(Math.Max(0.9, (3 - (0.8 * -depth / D))) * Math.Min((C1 * -depth + C2 * D) * (Stressz + gb * -(depth - depth1)), (C3 * D * (Stressz + gb * -(depth - depth1)))))
        ' API 2019 Static
        Return 0.549 * C3D / (K) / (-depth)
    End Function

    ''' <summary>
    ''' Repeats Pu's obliquity and resistance steps, then writes one PySimple1 line to file number
    ''' 1, which must already be open; L and Pmult scale the resistance, and Umult scales the
    ''' displacement.
    ''' </summary>
    Public Overrides Sub MaterialRecorder(ByVal materialId, ByRef zz, ByVal D, ByVal L, ByVal a, Optional ByVal Pmult = 1,
                                          Optional ByVal Umult = 1)
        Dim depth As Single = zz - zo 'Z inside the layer
        Dim depth1 As Single = zi - zo 'Top of the layer
        Dim Pmultz As Single = a 'Obliquity angle
        Dim fmult As Single = 1 'fm
        depth = depth + zgeor
        depth1 = depth1 + zgeor

        If Not (Pmultz = 0) Then 'Obliquity impact
            Dim Ka As Single
            Dim Kp As Single
            Dim delta As Single 'Wall-soil interface frictional angle
            Dim phi As Single 'internal friction angle in rad

            delta = 0

            Pmultz = (Pmultz + 90) * 2 * Math.PI / 360
            phi = angle * 2 * Math.PI / 360
            Ka = Math.Sin(Pmultz - phi) ^ 2 / (Math.Sin(Pmultz) ^ 2 * Math.Sin(Pmultz + delta)) * 1 / (1 - Math.Sqrt(Math.Sin(phi + delta) * Math.Sin(phi) / (Math.Sin(Pmultz + delta) * Math.Sin(Pmultz)))) ^ 2
            Pmultz = Math.PI / 2
            Kp = Math.Sin(Pmultz - phi) ^ 2 / (Math.Sin(Pmultz) ^ 2 * Math.Sin(Pmultz + delta)) * 1 / (1 - Math.Sqrt(Math.Sin(phi + delta) * Math.Sin(phi) / (Math.Sin(Pmultz + delta) * Math.Sin(Pmultz)))) ^ 2

            fmult = Ka / Kp * (1 - (-0.05 * Dr + 2.75) * Math.Sin(a * 2 * Math.PI / 360))
            fmult = Math.Max(0.5, fmult)
            fmult = Math.Min(1.8, fmult)
        End If

        ' Nudges a zero depth so the division by -depth in u1 stays finite.
        If depth = 0 Then depth = depth - 0.001

        If Me.iscyclic = True Then
            Dim p1 As Single = fmult * 0.9 * Math.Min((C1 * -depth + C2 * D) * (stressz + gb * -(depth - depth1)), (C3 * D * (stressz + gb * -(depth - depth1)))) ' API 2019 Cyclic

            ' A NaN resistance is written as zero, which also makes u1 zero.
            If Single.IsNaN(p1) Then p1 = 0
            ' Dividing by fmult*K cancels the obliquity factor carried in p1, so the displacement
            ' depends only on the unscaled resistance, K and depth.
            Dim u1 As Object = 0.549 * p1 / (fmult * K) / (-depth)
            ' After the material tag come soil type 2, the scaled ultimate resistance, the scaled
            ' displacement and a final 1.
            PrintLine(1, "uniaxialMaterial PySimple1 " & materialId & " 2 " & L * Pmult * p1 & " " & Umult * u1 & " 1")
        Else
            Dim p1 As Single = fmult * Math.Max(0.9, (3 - (0.8 * -depth / D))) * Math.Min((C1 * -depth + C2 * D) * (stressz + gb * -(depth - depth1)), (C3 * D * (stressz + gb * -(depth - depth1)))) ' API 2019 Static
            If Single.IsNaN(p1) Then p1 = 0
            Dim u1 As Object = 0.549 * p1 / (fmult * K) / (-depth)
            PrintLine(1, "uniaxialMaterial PySimple1 " & materialId & " 2 " & L * Pmult * p1 & " " & Umult * u1 & " 1")
        End If
    End Sub


    ''' <summary>
    ''' Computes the same resistance and displacement as MaterialRecorder, but instead of writing to
    ''' a file it replaces Pfem and Ufem with matching 21-point arrays.
    ''' </summary>
    Public Overrides Sub MaterialRecorderDeepFEM(ByRef Pfem(), ByRef Ufem(), ByVal materialId, ByRef zz, ByVal D, ByVal L, ByVal a, Optional ByVal Pmult = 1,
                                          Optional ByVal Umult = 1)
        Dim depth As Single = zz - zo 'Z inside the layer
        Dim depth1 As Single = zi - zo 'Top of the layer
        Dim Pmultz As Single = a 'Obliquity angle
        Dim fmult As Single = 1 'fm
        depth = depth + zgeor
        depth1 = depth1 + zgeor

        If Not (Pmultz = 0) Then 'Obliquity impact
            Dim Ka As Single
            Dim Kp As Single
            Dim delta As Single 'Wall-soil interface frictional angle
            Dim phi As Single 'internal friction angle in rad

            delta = 0

            Pmultz = (Pmultz + 90) * 2 * Math.PI / 360
            phi = angle * 2 * Math.PI / 360
            Ka = Math.Sin(Pmultz - phi) ^ 2 / (Math.Sin(Pmultz) ^ 2 * Math.Sin(Pmultz + delta)) * 1 / (1 - Math.Sqrt(Math.Sin(phi + delta) * Math.Sin(phi) / (Math.Sin(Pmultz + delta) * Math.Sin(Pmultz)))) ^ 2
            Pmultz = Math.PI / 2
            Kp = Math.Sin(Pmultz - phi) ^ 2 / (Math.Sin(Pmultz) ^ 2 * Math.Sin(Pmultz + delta)) * 1 / (1 - Math.Sqrt(Math.Sin(phi + delta) * Math.Sin(phi) / (Math.Sin(Pmultz + delta) * Math.Sin(Pmultz)))) ^ 2

            fmult = Ka / Kp * (1 - (-0.05 * Dr + 2.75) * Math.Sin(a * 2 * Math.PI / 360))
            fmult = Math.Max(0.5, fmult)
            fmult = Math.Min(1.8, fmult)
        End If

        If depth = 0 Then depth = depth - 0.001

        If Me.iscyclic = True Then
            Dim p1 As Single = fmult * 0.9 * Math.Min((C1 * -depth + C2 * D) * (stressz + gb * -(depth - depth1)), (C3 * D * (stressz + gb * -(depth - depth1)))) ' API 2019 Cyclic
            If Single.IsNaN(p1) Then p1 = 0
            Dim u1 As Object = 0.549 * p1 / (fmult * K) / (-depth)
            Dim ytemp As Object = Umult * u1
            Dim ptemp As Object = L * Pmult * p1

            ' Displacements are multiples of ytemp, symmetric about the zero at index 10, with the
            ' widest step between 6 and 20.
            Ufem = {-20 * ytemp, -6 * ytemp, -5 * ytemp, -4 * ytemp, -3 * ytemp, -2.5 * ytemp, -2 * ytemp,
                  -1.5 * ytemp, -ytemp, -ytemp / 2, 0, ytemp / 2, ytemp, 1.5 * ytemp, 2 * ytemp, 2.5 * ytemp, 3 * ytemp, 4 * ytemp, 5 * ytemp, 6 * ytemp, 20 * ytemp} '% Normalized to D

            ' Resistances rise from zero to plus or minus ptemp and pair element by element with
            ' Ufem, so one ytemp reaches 0.499 of ptemp and 20 ytemp reaches the full value.
            Pfem = {-1 * ptemp, -0.997 * ptemp, -0.991 * ptemp, -0.975 * ptemp, -0.928 * ptemp, -0.879 * ptemp, -0.799 * ptemp, -0.676 * ptemp, _
                    -0.499 * ptemp, -0.2678 * ptemp, 0, 0.2678 * ptemp, 0.499 * ptemp, 0.676 * ptemp, 0.799 * ptemp, 0.879 * ptemp, 0.928 * ptemp, 0.975 * ptemp, _
                     0.991 * ptemp, 0.997 * ptemp, 1 * ptemp} '% Normalized to Pu

        Else
            ' The static branch differs only by the depth factor in place of 0.9; the arrays below
            ' have the same shape.
            Dim p1 As Single = fmult * Math.Max(0.9, (3 - (0.8 * -depth / D))) * Math.Min((C1 * -depth + C2 * D) * (stressz + gb * -(depth - depth1)), (C3 * D * (stressz + gb * -(depth - depth1)))) ' API 2019 Static
            If Single.IsNaN(p1) Then p1 = 0
            Dim u1 As Object = 0.549 * p1 / (fmult * K) / (-depth)
            Dim ytemp As Object = Umult * u1
            Dim ptemp As Object = L * Pmult * p1


            Ufem = {-20 * ytemp, -6 * ytemp, -5 * ytemp, -4 * ytemp, -3 * ytemp, -2.5 * ytemp, -2 * ytemp, _
                  -1.5 * ytemp, -ytemp, -ytemp / 2, 0, ytemp / 2, ytemp, 1.5 * ytemp, 2 * ytemp, 2.5 * ytemp, 3 * ytemp, 4 * ytemp, 5 * ytemp, 6 * ytemp, 20 * ytemp}  '% Normalized to D

            Pfem = {-1 * ptemp, -0.997 * ptemp, -0.991 * ptemp, -0.975 * ptemp, -0.928 * ptemp, -0.879 * ptemp, -0.799 * ptemp, -0.676 * ptemp, _
                    -0.499 * ptemp, -0.2678 * ptemp, 0, 0.2678 * ptemp, 0.499 * ptemp, 0.676 * ptemp, 0.799 * ptemp, 0.879 * ptemp, 0.928 * ptemp, 0.975 * ptemp, _
                     0.991 * ptemp, 0.997 * ptemp, 1 * ptemp}  '% Normalized to Pu

        End If
    End Sub

End Class
End Namespace
