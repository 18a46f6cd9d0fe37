' Builds lateral soil-resistance (p-y) curves for a sand layer from its friction angle, unit
' weight and vertical stress. inputSandReese must run first: it stores the layer state and
' precomputes the trigonometric constants and the initial stiffness Kpy. Pu then gives the
' ultimate resistance at a depth. MaterialRecorder and MaterialRecorderDeepFEM repeat that
' capacity calculation and turn it into a multilinear backbone. The first writes the backbone as a
' text command; the second returns it as symmetric force and displacement arrays.
Option Strict Off
Option Explicit On

Imports System.Math

Namespace DEEPEX2014
Public Class SandReese
    Inherits Layer

    Private phi As Single
    Private a As Single
    Private b As Single
    Private Ka As Single
    ''' <summary>
    ''' At-rest earth pressure coefficient, fixed at 0.4 and used in C1, C4 and the deep capacity
    ''' expression.
    ''' </summary>
    Private Ko As Single = 0.4
    ''' <summary>
    ''' Initial subgrade stiffness per unit depth, set once in inputSandReese and scaled by cr in
    ''' each recorder.
    ''' </summary>
    Private Kpy As Single
    Private C1 As Single
    Private C2 As Single
    Private C3 As Single
    Private C4 As Single
    ''' <summary>
    ''' Ast and Bst are overwritten by every recorder call, so they only hold the values from the
    ''' most recent depth.
    ''' </summary>
    Private Ast As Single
    Private Bst As Single
    Private Dr As Single
    ''' <summary>
    ''' Chooses which pair of depth-factor polynomials Pu and the recorders use.
    ''' </summary>
    Private iscyclic As Boolean

    Public Overrides Sub inputSandReese(gwater, startingDepth, endingDepth, angle, Vstress, specificWeight, cyclic, Optional ByVal k = 0)


        iscyclic = cyclic
        stressZ = Vstress
        gw = gwater
        ' Below the water table the buoyant weight replaces the total weight, so stress grows more
        ' slowly with depth.
        If UnderWater = True Then
            gb = specificWeight - gw
        Else
            gb = specificWeight
        End If

        ' Relative density comes straight from the friction angle, e.g. angle 35 gives Dr = 40,
        ' and is used only in the inclination correction.
        Dr = 4 * angle - 100
        zi = startingDepth
        zf = endingDepth
        ' The angle is given in degrees; phi, a and b are kept in radians for the Tan/Sin calls.
        phi = angle * 2 * PI / 360
        a = phi / 2
        b = PI / 4 + phi / 2
        ' Active pressure coefficient; for phi = 30 degrees this is tan(30°)^2 = 1/3.
        Ka = Tan(PI / 4 - phi / 2) ^ 2


        ' The value 0.0123 asks for Kpy to be derived from a quartic in angle, with separate fits
        ' for submerged and dry sand. Any other k, including the default 0, is used unchanged.
        If k = 0.0123 Then
            If UnderWater = True Then
                Kpy = -10.61 * angle ^ 4 + 1485.14 * angle ^ 3 - 77526.37 * angle ^ 2 + 1792098.14 * angle - 15484757.63
                ' Below 29 degrees the quartic is replaced by a fixed value.
                If angle < 29 Then
                    Kpy = 3239.3
                End If
            Else
                Kpy = -14.63883705 * angle ^ 4 + 2048.957093 * angle ^ 3 - 106866.6963 * angle ^ 2 + 2467826.316 * angle - 21307561.58
                If angle < 29 Then
                    Kpy = 2753.2
                End If
            End If
        Else
            Kpy = k
        End If

        ' C1 to C4 depend only on phi, so computing them here lets every later capacity evaluation
        ' reuse them.
        C1 = (Ko * Tan(phi) * Sin(b)) / Tan(b - phi) / Cos(a)
        C2 = Tan(b) / Tan(b - phi)
        C3 = Tan(b) * Tan(a)
        C4 = Ko * Tan(b) * (Tan(phi) * Sin(b) - Tan(a))

    End Sub

    Public Overrides Function Pu(zz, D, theta)

        Dim z1 As Single
        Dim zm As Single
        ' Both depths are shifted by zo and zgeor, so z1 is negative below ground and -z1 is the
        ' embedment depth. zm is the same measure at the layer top zi.
        z1 = zz - zo
        zm = zi - zo
        z1 = z1 + zgeor
        zm = zm + zgeor
        Dim cr As Single = 1
        ' A nonzero theta applies a clamped correction cr; a zero theta leaves cr at 1.
        If theta <> 0 Then
            Dim delta As Single
            Dim phiC As Single
            Dim A1 As Single
            delta = 0
            theta = (theta + 90) * 2 * PI / 360
            ' phiC and delta are both zero here, so the square-root term vanishes and A1 reduces
            ' to 1/sin(theta). With theta set to 90 degrees, B1 is 1.
            A1 = ((Sin(theta - phiC)) ^ 2 / ((Sin(theta)) ^ 2 * Sin(theta + delta))) * 1 / (1 - Sqrt(Sin(phiC + delta) * Sin(phiC) / (Sin(theta + delta) * Sin(theta)))) ^ 2
            theta = PI / 2
            Dim B1 As Single
            B1 = ((Sin(theta - phiC)) ^ 2 / ((Sin(theta)) ^ 2 * Sin(theta + delta))) * 1 / (1 - Sqrt(Sin(phiC + delta) * Sin(phiC) / (Sin(theta + delta) * Sin(theta)))) ^ 2
            ' A1/B1 is 1/cos of the inclination; the second factor falls with Dr. cr is then
            ' clamped to the range 0.5 to 1.8.
            cr = (A1 / B1) * (1 - (-0.05 * Dr + 2.75) * Sin(Me.a * 2 * PI / 360))
            cr = Math.Max(0.5, cr)
            cr = Math.Min(1.8, cr)
        End If

        Dim A As Single
        ' The depth factor is a cubic in x = -z1/D that becomes constant past x = 4 (cyclic) or x
        ' = 5 (static). For example, a static layer at x = 0 gets 2.9494.
        If iscyclic = True Then
            If -z1 / D > 4 Then
                A = 0.9
            Else
                A = (0.0395 * (-z1 / D) ^ 3 - 0.3012 * (-z1 / D) ^ 2 + 0.6341 * (-z1 / D) + 0.6769)
            End If
        Else
            If -z1 / D > 5 Then
                A = 0.88
            Else
                A = (-0.005 * (-z1 / D) ^ 3 + 0.1403 * (-z1 / D) ^ 2 - 0.9946 * (-z1 / D) + 2.9494)
            End If
        End If

        ' The vertical stress at depth is stressZ plus gb times the distance below the layer top.
        ' Pult takes the smaller of a capacity that grows with depth and one linear in D, so the
        ' second governs deeper down.
        Dim Pult As Object = Math.Min((stressZ + gb * (-(z1 - zm))) * (C1 * (-z1) + C2 * (D - z1 * C3) + ((-z1 * C4)) - Ka * D), (stressZ + gb * (-(z1 - zm))) * (Ka * D * (Tan(b) ^ 8 - 1) + Ko * D * Tan(phi) * (Tan(b) ^ 4)))

        Pu = A * Pult * cr

    End Function

    ''' <summary>
    ''' Requires file number 1 to be open, because the backbone is written with PrintLine. L turns
    ''' resistance per length into a spring force, while Pmult and Umult scale force and
    ''' displacement.
    ''' </summary>
    Public Overrides Sub MaterialRecorder(materialId, ByRef zz, D, L, a, Optional Pmult = 1, Optional Umult = 1)
        'z1 is the relative depth from the ground level.
        'zz is the abspolute depth
        Dim z1 As Single
        Dim zm As Single
        Dim theta As Single = a

        z1 = zz - zo
        zm = zi - zo
        z1 = z1 + zgeor
        zm = zm + zgeor
        Dim delta As Single
        Dim phiC As Single
        Dim A1 As Single
        Dim B1 As Single
        Dim cr As Single = 1
        If theta <> 0 Then
            delta = 0
            theta = (theta + 90) * 2 * PI / 360
            A1 = ((Sin(theta - phiC)) ^ 2 / ((Sin(theta)) ^ 2 * Sin(theta + delta))) * 1 / (1 - Sqrt(Sin(phiC + delta) * Sin(phiC) / (Sin(theta + delta) * Sin(theta)))) ^ 2
            theta = PI / 2
            B1 = ((Sin(theta - phiC)) ^ 2 / ((Sin(theta)) ^ 2 * Sin(theta + delta))) * 1 / (1 - Sqrt(Sin(phiC + delta) * Sin(phiC) / (Sin(theta + delta) * Sin(theta)))) ^ 2

            ' Worked example: a = 30 and angle 35 give Dr = 40 and cr = 1.1547 × (1 − 0.75 × 0.5)
            ' ≈ 0.72.
            cr = (A1 / B1) * (1 - (-0.05 * Dr + 2.75) * Sin(a * 2 * PI / 360))
            cr = Math.Max(0.5, cr)
            cr = Math.Min(1.8, cr)
        End If
        ' Zero depth would make the division by -z1 in yu22 undefined, so the point is nudged just
        ' below ground.
        If z1 = 0 Then
            z1 = z1 - 0.001
        End If
        ' The absolute value keeps the capacity positive whatever the sign of the stress terms.
        Dim Pult As Object = Math.Abs(Math.Min((stressZ + gb * (-(z1 - zm))) * (C1 * (-z1) + C2 * (D - z1 * C3) + ((-z1 * C4)) - Ka * D), (stressZ + gb * (-(z1 - zm))) * (Ka * D * (Tan(b) ^ 8 - 1) + Ko * D * Tan(phi) * (Tan(b) ^ 4))))
        'Check if the layer is cyclic or static 
        Dim A1static As Single
        Dim A1cyclic As Single
        Dim BstaticPult As Double
        Dim BcyclicPult As Double


        ' The static and cyclic factors give the plateau (Lu) and the knee (y3) of the backbone
        ' respectively.
        If iscyclic = True Then
            If -z1 / D > 4 Then
                A1static = 0.9
                A1cyclic = 0.55
            Else
                A1static = (0.0395 * (-z1 / D) ^ 3 - 0.3012 * (-z1 / D) ^ 2 + 0.6341 * (-z1 / D) + 0.6769)
                A1cyclic = (0.0231 * (-z1 / D) ^ 3 - 0.2195 * (-z1 / D) ^ 2 + 0.516 * (-z1 / D) + 0.5194)
            End If
        Else
            If -z1 / D > 5 Then
                A1static = 0.88
                A1cyclic = 0.5
            Else
                A1static = (-0.005 * (-z1 / D) ^ 3 + 0.1403 * (-z1 / D) ^ 2 - 0.9946 * (-z1 / D) + 2.9494)
                A1cyclic = (-0.00021 * (-z1 / D) ^ 3 + 0.0709 * (-z1 / D) ^ 2 - 0.7025 * (-z1 / D) + 2.2311)
            End If
        End If

        Dim Kpy As Single = cr * Me.Kpy
        ' The displacement anchors scale with diameter; D = 1.2 gives y3 = 0.02, Lu = 0.045 and
        ' Lum = 0.09.
        Dim Lum As Double = 6 * D / 80
        Dim Lu As Double = 3 * D / 80
        Dim y3 As Double = D / 60

        BstaticPult = A1static * Pult * cr
        BcyclicPult = A1cyclic * Pult * cr

        ' Ast is the slope from the knee (y3, cyclic) to the plateau start (Lu, static).
        Ast = (BstaticPult - BcyclicPult) / (Lu - y3)
        Bst = BcyclicPult / Ast / y3
        ' Bst and Cst define a curve p = Cst·y^(1/Bst) that passes exactly through the knee at y3.
        Dim Cst As Single = BcyclicPult / (y3 ^ (1 / Bst))
        ' yu22 is where the initial line Kpy·depth·y meets that curve, from solving Kpy·x·y =
        ' Cst·y^(1/Bst) for y.
        Dim yu22 As Double = (Cst / Kpy / (-z1)) ^ (Bst / (Bst - 1))
        Dim pu22 As Double = Kpy * (-z1) * yu22

        ' An extra point halfway between the intersection and the knee approximates the curve with
        ' two segments.
        Dim yu6 As Double = (yu22 + y3) / 2
        Dim pu6 As Double = Cst * (yu6 ^ (1 / Bst))

        ' When the intersection falls beyond y3, the curved part is skipped and the backbone
        ' starts directly at the knee.
        If yu22 > y3 Then
            Dim Pu33 As Single = y3 * (Kpy * (-z1))
            PrintLine(1, "uniaxialMaterial MultiLinear " & materialId & " " & Umult * y3 & " " & L * Pmult * BcyclicPult & " " & Umult * Lu & " " & L * Pmult * BstaticPult & " " & Umult * Lum & " " & L * Pmult * BstaticPult)

        Else
            PrintLine(1, "uniaxialMaterial MultiLinear " & materialId & " " & Umult * yu22 & " " & L * Pmult * pu22 & " " & Umult * yu6 & " " & L * Pmult * pu6 & " " & Umult * y3 & " " & L * Pmult * BcyclicPult & " " & Umult * Lu & " " & L * Pmult * BstaticPult & " " & Umult * Lum & " " & L * Pmult * BstaticPult)

        End If

    End Sub

    ''' <summary>
    ''' Performs the same backbone construction, but returns it through Pfem and Ufem instead of
    ''' writing text.
    ''' </summary>
    Public Overrides Sub MaterialRecorderDeepFEM(ByRef Pfem() As Object, ByRef Ufem() As Object, materialId As Object, ByRef zz As Object, D As Object, L As Object, a As Object, Optional Pmult As Object = 1, Optional Umult As Object = 1)

        Dim z1 As Single
        Dim zm As Single
        Dim theta As Single = a

        z1 = zz - zo
        zm = zi - zo
        z1 = z1 + zgeor
        zm = zm + zgeor
        Dim delta As Single
        Dim phiC As Single
        Dim A1 As Single
        Dim B1 As Single
        Dim cr As Single = 1
        If theta <> 0 Then
            delta = 0
            theta = (theta + 90) * 2 * PI / 360
            A1 = ((Sin(theta - phiC)) ^ 2 / ((Sin(theta)) ^ 2 * Sin(theta + delta))) * 1 / (1 - Sqrt(Sin(phiC + delta) * Sin(phiC) / (Sin(theta + delta) * Sin(theta)))) ^ 2
            theta = PI / 2
            B1 = ((Sin(theta - phiC)) ^ 2 / ((Sin(theta)) ^ 2 * Sin(theta + delta))) * 1 / (1 - Sqrt(Sin(phiC + delta) * Sin(phiC) / (Sin(theta + delta) * Sin(theta)))) ^ 2

            cr = (A1 / B1) * (1 - (-0.05 * Dr + 2.75) * Sin(a * 2 * PI / 360))
            cr = Math.Max(0.5, cr)
            cr = Math.Min(1.8, cr)
        End If
        If z1 = 0 Then
            z1 = z1 - 0.001
        End If
        Dim Pult As Object = Math.Abs(Math.Min((stressZ + gb * (-(z1 - zm))) * (C1 * (-z1) + C2 * (D - z1 * C3) + ((-z1 * C4)) - Ka * D), (stressZ + gb * (-(z1 - zm))) * (Ka * D * (Tan(b) ^ 8 - 1) + Ko * D * Tan(phi) * (Tan(b) ^ 4))))
        'Check if the layer is cyclic or static 

        Dim A1static As Single
        Dim A1cyclic As Single
        Dim BstaticPult As Double
        Dim BcyclicPult As Double

        If iscyclic = True Then
            If -z1 / D > 4 Then
                A1static = 0.9
                A1cyclic = 0.55
            Else
                A1static = (0.0395 * (-z1 / D) ^ 3 - 0.3012 * (-z1 / D) ^ 2 + 0.6341 * (-z1 / D) + 0.6769)
                A1cyclic = (0.0231 * (-z1 / D) ^ 3 - 0.2195 * (-z1 / D) ^ 2 + 0.516 * (-z1 / D) + 0.5194)
            End If
        Else
            If -z1 / D > 5 Then
                A1static = 0.88
                A1cyclic = 0.5
            Else
                A1static = (-0.005 * (-z1 / D) ^ 3 + 0.1403 * (-z1 / D) ^ 2 - 0.9946 * (-z1 / D) + 2.9494)
                A1cyclic = (-0.00021 * (-z1 / D) ^ 3 + 0.0709 * (-z1 / D) ^ 2 - 0.7025 * (-z1 / D) + 2.2311)
            End If
        End If

        Dim Kpy As Single = cr * Me.Kpy
        Dim Lum As Double = 6 * D / 80
        Dim Lu As Double = 3 * D / 80
        Dim y3 As Double = D / 60

        BstaticPult = A1static * Pult * cr
        BcyclicPult = A1cyclic * Pult * cr

        Ast = (BstaticPult - BcyclicPult) / (Lu - y3)
        Bst = BcyclicPult / Ast / y3
        Dim Cst As Single = BcyclicPult / (y3 ^ (1 / Bst))
        Dim yu22 As Double = (Cst / Kpy / (-z1)) ^ (Bst / (Bst - 1))
        Dim pu22 As Double = Kpy * (-z1) * yu22

        Dim yu6 As Double = (yu22 + y3) / 2
        Dim pu6 As Double = Cst * (yu6 ^ (1 / Bst))

        If yu22 > y3 Then
            Dim Pu33 As Single = y3 * (Kpy * (-z1))
            ' The arrays mirror about the origin, with negative points first, so the spring
            ' behaves the same in both directions.
            Ufem = {-Umult * Lum, -Umult * Lu, -Umult * y3, 0, Umult * y3, Umult * Lu, Umult * Lum}
            ' The outermost force is 1.001 times the plateau, which keeps the last segment
            ' slightly rising instead of flat.
            Pfem = {-L * 1.001 * Pmult * BstaticPult, -L * Pmult * BstaticPult, -L * Pmult * BcyclicPult, 0, L * Pmult * BcyclicPult, L * Pmult * BstaticPult, L * 1.001 * Pmult * BstaticPult}
        Else
            Ufem = {-Umult * Lum, -Umult * Lu, -Umult * y3, -Umult * yu6, -Umult * yu22, 0, Umult * yu22, Umult * yu6, Umult * y3, Umult * Lu, Umult * Lum}
            Pfem = {-1.001 * L * Pmult * BstaticPult, -L * Pmult * BstaticPult, -L * Pmult * BcyclicPult, -L * Pmult * pu6, -L * Pmult * pu22, 0, L * Pmult * pu22, L * Pmult * pu6, L * Pmult * BcyclicPult, L * Pmult * BstaticPult, 1.001 * L * Pmult * BstaticPult}
        End If

    End Sub

End Class
End Namespace
