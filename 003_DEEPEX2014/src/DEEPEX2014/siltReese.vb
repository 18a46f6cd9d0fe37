Option Strict Off
Option Explicit On

Imports System.Math

Namespace DEEPEX2014
''' <summary>
''' p-y curves for silt that carries both cohesion and friction (c-phi soil). The ultimate
''' resistance is the Reese sand resistance of the friction angle plus the Matlock clay resistance
''' of the cohesion, and the curve keeps the Reese sand shape: the initial line k*depth*y, a
''' parabola up to D/60, a straight line to the ultimate value at 3D/80 and flat beyond.
''' </summary>
Public Class siltReese
    Inherits Layer

    Private phi As Double
    Private a As Double
    Private b As Double
    Private Ka As Double
    Private Ko As Double = 0.4
    Private Kpy As Double
    Private C1 As Double
    Private C2 As Double
    Private C3 As Double
    Private C4 As Double
    Private Dr As Double
    Private Cu As Double
    ' Matlock's empirical coefficient, the value the clay layers are given.
    Private Const J As Double = 0.5
    Private iscyclic As Boolean

    ''' <summary>
    ''' Same inputs as the Reese sand layer plus the cohesion Cu. Vstress is the vertical stress at
    ''' the layer top, startingDepth.
    ''' </summary>
    Public Overrides Sub inputSiltReese(gwater, startingDepth, endingDepth, angle, Cu, Vstress, specificWeight, cyclic, Optional ByVal k = 0)
        iscyclic = cyclic
        stressZ = Vstress
        gw = gwater
        If UnderWater = True Then
            gb = specificWeight - gw
        Else
            gb = specificWeight
        End If
        Dr = 4 * angle - 100
        zi = startingDepth
        zf = endingDepth
        Me.Cu = Math.Max(0, CDbl(Cu))
        phi = angle * 2 * PI / 360
        a = phi / 2
        b = PI / 4 + phi / 2
        Ka = Tan(PI / 4 - phi / 2) ^ 2

        ' As for sand, k = 0.0123 selects the quartic in the friction angle; any other k is Kpy.
        If k = 0.0123 Then
            If UnderWater = True Then
                Kpy = -10.61 * angle ^ 4 + 1485.14 * angle ^ 3 - 77526.37 * angle ^ 2 + 1792098.14 * angle - 15484757.63
                If angle < 29 Then Kpy = 3239.3
            Else
                Kpy = -14.63883705 * angle ^ 4 + 2048.957093 * angle ^ 3 - 106866.6963 * angle ^ 2 + 2467826.316 * angle - 21307561.58
                If angle < 29 Then Kpy = 2753.2
            End If
        Else
            Kpy = k
        End If

        C1 = (Ko * Tan(phi) * Sin(b)) / Tan(b - phi) / Cos(a)
        C2 = Tan(b) / Tan(b - phi)
        C3 = Tan(b) * Tan(a)
        C4 = Ko * Tan(b) * (Tan(phi) * Sin(b) - Tan(a))
    End Sub

    ''' <summary>
    ''' Ultimate resistance pu (at 3D/80) and resistance pm (at D/60) at depth zz; depth returns the
    ''' positive depth below ground. theta (degrees) is the ground slope, whose factor is clamped
    ''' to 0.5..1.8 as for sand.
    ''' </summary>
    Private Sub Resistances(zz As Double, D As Double, theta As Double, ByRef depth As Double, ByRef pu As Double, ByRef pm As Double)
        Dim z1 As Double = zz - zo + zgeor
        Dim zm As Double = zi - zo + zgeor
        If z1 = 0 Then z1 = z1 - 0.001
        depth = -z1

        Dim cr As Double = 1
        If theta <> 0 Then
            Dim t As Double = theta * 2 * PI / 360
            cr = (1 / Cos(t)) * (1 - (-0.05 * Dr + 2.75) * Sin(t))
            cr = Math.Min(1.8, Math.Max(0.5, cr))
        End If

        ' Vertical stress at depth, then the friction part (Reese sand) and the cohesion part
        ' (Matlock: (3 + sv/c + J*depth/D)*c*D, at most 9*c*D).
        Dim sv As Double = stressZ + gb * (zm - z1)
        Dim pPhi As Double = Math.Abs(Math.Min(sv * (C1 * depth + C2 * (D - z1 * C3) + depth * C4 - Ka * D), sv * (Ka * D * (Tan(b) ^ 8 - 1) + Ko * D * Tan(phi) * (Tan(b) ^ 4))))
        Dim pC As Double = 0
        If Cu > 0 Then pC = Math.Min(9 * Cu * D, 3 * Cu * D + sv * D + J * Cu * depth)

        Dim A1 As Double, B1 As Double
        Dim r As Double = depth / D
        If iscyclic = True Then
            If r > 4 Then
                A1 = 0.9 : B1 = 0.55
            Else
                A1 = 0.0395 * r ^ 3 - 0.3012 * r ^ 2 + 0.6341 * r + 0.6769
                B1 = 0.0231 * r ^ 3 - 0.2195 * r ^ 2 + 0.516 * r + 0.5194
            End If
        Else
            If r > 5 Then
                A1 = 0.88 : B1 = 0.5
            Else
                A1 = -0.005 * r ^ 3 + 0.1403 * r ^ 2 - 0.9946 * r + 2.9494
                B1 = -0.00021 * r ^ 3 + 0.0709 * r ^ 2 - 0.7025 * r + 2.2311
            End If
        End If
        pu = cr * (A1 * pPhi + pC)
        ' The cohesive share is reduced in the same B/A ratio as the friction share, so the line
        ' from D/60 to 3D/80 keeps a rising slope even for a nearly frictionless silt.
        pm = pu * B1 / A1
    End Sub

    Public Overrides Function Pu(zz, D, theta)
        Dim depth, pult, pm As Double
        Resistances(zz, D, theta, depth, pult, pm)
        Return pult
    End Function

    ''' <summary>
    ''' Curve points (y, p) for the positive side: the initial line meets the parabola at (yk, pk),
    ''' a midpoint on the parabola, then (D/60, pm), (3D/80, pu) and (6D/80, pu). When the initial
    ''' line meets the parabola beyond D/60 the parabola points are left out.
    ''' </summary>
    Private Function CurvePoints(zz As Double, D As Double, a As Double, Pmult As Double, Umult As Double, L As Double, ByRef ys As List(Of Double)) As List(Of Double)
        Dim depth, pult, pm As Double
        Resistances(zz, D, a, depth, pult, pm)
        Dim Lum As Double = 6 * D / 80
        Dim Lu As Double = 3 * D / 80
        Dim y3 As Double = D / 60
        Dim slope As Double = (pult - pm) / (Lu - y3)
        Dim n As Double = pm / slope / y3
        Dim Cst As Double = pm / (y3 ^ (1 / n))
        Dim yk As Double = (Cst / Kpy / depth) ^ (n / (n - 1))

        ys = New List(Of Double)
        Dim ps As New List(Of Double)
        If Not (yk > y3) Then
            Dim ymid As Double = (yk + y3) / 2
            ys.Add(yk) : ps.Add(Kpy * depth * yk)
            ys.Add(ymid) : ps.Add(Cst * (ymid ^ (1 / n)))
        End If
        ys.Add(y3) : ps.Add(pm)
        ys.Add(Lu) : ps.Add(pult)
        ys.Add(Lum) : ps.Add(pult)
        For i As Integer = 0 To ys.Count - 1
            ys(i) = Umult * ys(i)
            ps(i) = L * Pmult * ps(i)
        Next
        Return ps
    End Function

    Public Overrides Sub MaterialRecorder(materialId, ByRef zz, D, L, a, Optional Pmult = 1, Optional Umult = 1)
        Dim ys As List(Of Double) = Nothing
        Dim ps As List(Of Double) = CurvePoints(zz, D, a, Pmult, Umult, L, ys)
        Dim line As String = "uniaxialMaterial MultiLinear " & materialId
        For i As Integer = 0 To ys.Count - 1
            line = line & " " & ys(i) & " " & ps(i)
        Next
        ' File number 1 must already be open, as for the other layers.
        PrintLine(1, line)
    End Sub

    Public Overrides Sub MaterialRecorderDeepFEM(ByRef Pfem() As Object, ByRef Ufem() As Object, materialId As Object, ByRef zz As Object, D As Object, L As Object, a As Object, Optional Pmult As Object = 1, Optional Umult As Object = 1)
        Dim ys As List(Of Double) = Nothing
        Dim ps As List(Of Double) = CurvePoints(zz, D, a, Pmult, Umult, L, ys)
        ' Mirrored about the origin for load in both directions; the outermost force is 1.001 times
        ' the ultimate so the last segment keeps a small positive slope.
        ps(ps.Count - 1) = 1.001 * ps(ps.Count - 1)
        Dim n As Integer = ys.Count
        ReDim Ufem(2 * n)
        ReDim Pfem(2 * n)
        For i As Integer = 0 To n - 1
            Ufem(n - 1 - i) = -ys(i) : Pfem(n - 1 - i) = -ps(i)
            Ufem(n + 1 + i) = ys(i) : Pfem(n + 1 + i) = ps(i)
        Next
        Ufem(n) = 0 : Pfem(n) = 0
    End Sub

End Class
End Namespace
