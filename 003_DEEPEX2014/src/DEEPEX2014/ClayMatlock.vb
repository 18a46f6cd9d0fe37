Namespace DEEPEX2014
Public Class ClayMatlock
    Inherits Layer
    Dim CuValue As Single ' undrained shear strength
    Dim E50Value As Single ' 50% strain level
    Dim J As Single 'empirical coefficient for the p-y curves
    Dim iscyclic As Boolean ''is there cyclical loading

    Public Overrides Sub inputClayMatlock(ByVal gwater As Object, ByVal startingDepth As Object, ByVal endingDepth As Object, ByVal cu As Object, ByVal Vstress As Object, ByVal specificWeight As Object, ByVal J As Object, ByVal e50 As Object, ByVal cyclic As Object)
        'initializing variables
        iscyclic = cyclic 'is there cyclic loading
        gw = gwater 'gw = groundwater
        stressZ = Vstress 'vertical stress
        If UnderWater = True Then
            ' Below the water table the buoyant weight is used.
            gb = specificWeight - gw
        Else
            gb = specificWeight
        End If
        zi = startingDepth 'Initial depth of layer
        zf = endingDepth 'Final depth of layer
        CuValue = cu 'Undrained shear strength
        Me.J = J 'Empirical coefficient for p-y curves
        E50Value = e50 '50 percentile strain
        ' A zero or negative e50 falls back to 0.02.
        If e50 <= 0 Then
            E50Value = 0.02 'Default initial strain
        End If

    End Sub
    Public Overrides Function Pu(ByVal zz As Object, ByVal D As Object, ByVal theta As Object) As Object
        Dim thiszz As Single
        Dim thiszi As Single
        thiszz = zz - zo
        thiszi = zi - zo
        thiszz = thiszz + zgeor 'Current depth in the pile considering geostatic reaction
        thiszi = thiszi + zgeor 'Depth of the surface according to geostatic reaction
        Dim facInclinado As Double = 1
        If theta <> 0 Then
            ' At theta = 0 the polynomial would give 0.9887, so this branch only runs for a
            ' nonzero angle. For example, theta = 10 gives 1.1077. Unlike the recorders, this
            ' value is not clamped.
            facInclinado = 0.00005 * theta ^ 2 + 0.0114 * theta + 0.9887
        End If
        ' The resistance is the smaller of the deep-flow limit 9·cu·D and the shallow-wedge term.
        ' Depths become more negative going down, so thiszi − thiszz is the depth below the layer
        ' top.
        Pu = facInclinado * Math.Min(9 * CuValue * D, CuValue * D * (3 + gb * (-thiszz + thiszi) / (CuValue) + stressZ / CuValue - thiszz * J / D))
    End Function
    Public Overrides Function y50(ByRef zz As Object, ByVal D As Object) As Object
        Dim thiszz As Single
        Dim thiszi As Single
        thiszz = zz - zo
        thiszi = zi - zo
        ' For example, e50 = 0.02 and D = 0.6 give y50 = 0.03.
        y50 = E50Value * D * 2.5 'Strain 50% y50
    End Function

    Public Overrides Sub MaterialRecorder(ByVal materialId As Object, ByRef zz As Object, ByVal D As Object, ByVal L As Object, ByVal a As Object, Optional ByVal Pmult As Object = 1, Optional ByVal Umult As Object = 1)

        Dim thiszz As Single
        Dim thiszi As Single
        Dim FacE50 As Single
        thiszz = zz - zo
        thiszi = zi - zo
        FacE50 = 1
        thiszz = thiszz + zgeor 'Current depth in the pile considering geostatic reaction
        thiszi = thiszi + zgeor 'Depth of the surface according to geostatic reaction
        If a <> 0 Then
            FacE50 = 0.00005 * a ^ 2 + 0.0114 * a + 0.9887
            ' The factor is clamped to the range 0.5 to 1.8.
            FacE50 = Math.Max(0.5, FacE50)
            FacE50 = Math.Min(1.8, FacE50)
        End If

        If iscyclic = True Then
            Dim PultZ As Double
            Dim y50Z As Double
            PultZ = FacE50 * Math.Min(9 * CuValue * D, CuValue * D * (3 + gb * (-thiszz + thiszi) / (CuValue) + stressZ / CuValue - thiszz * J / D))
            ' With CuValue = 0 the shallow term becomes 0 times an infinite value, which gives
            ' NaN, and Math.Min passes NaN on. The spring is then written with zero resistance.
            If Double.IsNaN(PultZ) = True Then
                PultZ = 0
            End If
            y50Z = E50Value * D * 2.5 'Strain 50% y50
            Dim dataPMT As String = ""
            Dim zMT As Single 'depth of the element origami
            Dim Uo As Single
            ' The denominator becomes zero when gb·D + CuValue·J = 0.
            Uo = (6 * CuValue * D) / (gb * D + CuValue * J) 'depth in Rollins from which on the p-y curve is a parabola

            zMT = 0.3 * y50Z
            dataPMT = dataPMT & " " & Umult * zMT & " " & L * Pmult * (0.5 * PultZ * (zMT / y50Z) ^ (1 / 3))

            zMT = 0.7 * y50Z
            dataPMT = dataPMT & " " & Umult * zMT & " " & L * Pmult * (0.5 * PultZ * (zMT / y50Z) ^ (1 / 3))

            zMT = y50Z
            dataPMT = dataPMT & " " & Umult * zMT & " " & L * Pmult * (0.5 * PultZ * (zMT / y50Z) ^ (1 / 3))

            zMT = 1.5 * y50Z
            dataPMT = dataPMT & " " & Umult * zMT & " " & L * Pmult * (0.5 * PultZ * (zMT / y50Z) ^ (1 / 3))

            zMT = 2 * y50Z
            ' At 3·y50 the force is 0.5·3^(1/3) ≈ 0.721 of PultZ, which meets the 0.72·PultZ
            ' plateau used beyond this point.
            dataPMT = dataPMT & " " & Umult * zMT & " " & L * Pmult * (0.5 * PultZ * (zMT / y50Z) ^ (1 / 3))

            zMT = 3 * y50Z
            dataPMT = dataPMT & " " & Umult * zMT & " " & L * Pmult * (0.5 * PultZ * (zMT / y50Z) ^ (1 / 3))

            If -thiszz < Uo Then
                'if it is under water or the depth is less than the depth from which on the curve py is a parabola
                zMT = 15 * y50Z
                dataPMT = dataPMT & " " & Umult * zMT & " " & L * Pmult * Math.Max((0.72 * (-thiszz / Uo) * PultZ), (0.1 * PultZ))
                zMT = 20 * y50Z
                ' The 1.00001 factors make this force slightly larger than the 15·y50 point rather
                ' than equal to it.
                dataPMT = dataPMT & " " & Umult * zMT & " " & L * Pmult * Math.Max((0.72 * (-thiszz / Uo) * PultZ * 1.00001), (0.100001 * PultZ))
            Else
                zMT = 15 * y50Z
                dataPMT = dataPMT & " " & Umult * zMT & " " & L * Pmult * (0.72 * PultZ * 1.00001)

            End If

            ' File number 1 must already be open. Only the positive branch of the curve is
            ' written, as displacement and force pairs.
            PrintLine(1, "uniaxialMaterial MultiLinear " & materialId & " " & dataPMT)

        Else
            Dim PultZ As Double
            Dim y50Z As Double

            PultZ = FacE50 * Math.Min(9 * CuValue * D, CuValue * D * (3 + gb * (-thiszz + thiszi) / (CuValue) + stressZ / CuValue - thiszz * J / D))

            If Double.IsNaN(PultZ) = True Then
                PultZ = 0
            End If
            y50Z = E50Value * D * 2.5 'Strain 50% y50
            PrintLine(1, "uniaxialMaterial PySimple1 " & materialId & " 1 " & L * Pmult * PultZ & " " & Umult * y50Z & " 1")
        End If


    End Sub

    Public Overrides Sub MaterialRecorderDeepFEM(ByRef Pfem() As Object, ByRef Ufem() As Object, ByVal materialId As Object, ByRef zz As Object, ByVal D As Object, ByVal L As Object, ByVal a As Object, Optional ByVal Pmult As Object = 1, Optional ByVal Umult As Object = 1)
        Dim thiszz As Single
        Dim thiszi As Single
        Dim FacE50 As Single
        thiszz = zz - zo
        thiszi = zi - zo
        FacE50 = 1
        thiszz = thiszz + zgeor 'Current depth in the pile considering geostatic reaction
        thiszi = thiszi + zgeor 'Depth of the surface according to geostatic reaction
        If a <> 0 Then
            FacE50 = 0.00005 * a ^ 2 + 0.0114 * a + 0.9887
            FacE50 = Math.Max(0.5, FacE50)
            FacE50 = Math.Min(1.8, FacE50)
        End If

        If iscyclic = True Then
            ' ReDim discards whatever the caller passed. There are 17 entries, 0 to 16.
            ReDim Ufem(16), Pfem(16) 'inicializing matrix  U is initialized to avoid the function do not working due to lack of a standard initial input by the user
            Ufem(8) = 0
            Pfem(8) = 0
            Dim PultZ As Double
            Dim y50Z As Double
            PultZ = FacE50 * Math.Min(9 * CuValue * D, CuValue * D * (3 + gb * (-thiszz + thiszi) / (CuValue) + stressZ / CuValue - thiszz * J / D))
            If Double.IsNaN(PultZ) = True Then
                PultZ = 0
            End If
            y50Z = E50Value * D * 2.5 'Strain 50% y50
            Dim dataPMT As String = ""
            Dim zMT As Single 'depth of the element origami
            Dim Uo As Single
            Uo = (6 * CuValue * D) / (gb * D + CuValue * J) 'depth in Rollins from which on the p-y curve is a parabola

            zMT = 0.3 * y50Z
            Ufem(9) = Umult * zMT
            Pfem(9) = L * Pmult * (0.5 * PultZ * (zMT / y50Z) ^ (1 / 3))

            zMT = 0.7 * y50Z
            Ufem(10) = Umult * zMT
            Pfem(10) = L * Pmult * (0.5 * PultZ * (zMT / y50Z) ^ (1 / 3))

            zMT = y50Z
            Ufem(11) = Umult * zMT
            Pfem(11) = L * Pmult * (0.5 * PultZ * (zMT / y50Z) ^ (1 / 3))

            zMT = 1.5 * y50Z
            Ufem(12) = Umult * zMT
            Pfem(12) = L * Pmult * (0.5 * PultZ * (zMT / y50Z) ^ (1 / 3))

            zMT = 2 * y50Z
            Ufem(13) = Umult * zMT
            Pfem(13) = L * Pmult * (0.5 * PultZ * (zMT / y50Z) ^ (1 / 3))

            zMT = 3 * y50Z
            Ufem(14) = Umult * zMT
            Pfem(14) = L * Pmult * (0.5 * PultZ * (zMT / y50Z) ^ (1 / 3))

            If -thiszz < Uo Then
                zMT = 15 * y50Z
                Ufem(15) = Umult * zMT
                Pfem(15) = L * Pmult * Math.Max((0.72 * (-thiszz / Uo) * PultZ), (0.1 * PultZ))
                zMT = 20 * y50Z
                Ufem(16) = Umult * zMT
                Pfem(16) = L * Pmult * Math.Max((0.72 * (-thiszz / Uo) * PultZ * 1.00001), (0.100001 * PultZ))
            Else
                zMT = 15 * y50Z

                Ufem(15) = Umult * zMT
                Pfem(15) = L * Pmult * (0.72 * PultZ * 1.00001)
                zMT = 20 * y50Z

                Ufem(16) = Umult * zMT
                Pfem(16) = L * Pmult * (0.72 * PultZ * 1.00001)

            End If
            Dim s As Integer
            For s = 0 To 7
                ' Points 0 to 7 are the negated mirror of 16 down to 9, so the curve is
                ' point-symmetric about the origin at index 8. This loop must run after indices 9
                ' to 16 are filled.
                Ufem(s) = -Ufem(16 - s)
                Pfem(s) = -Pfem(16 - s)
            Next

        Else
            Dim PultZ As Double
            Dim y50Z As Double
            'thiszz is more negative each node from 11....21 Pfem(nodo)<Pfem(nodo+1)<Pfem(nodo+2)
            PultZ = FacE50 * Math.Min(9 * CuValue * D, CuValue * D * (3 + gb * (-thiszz + thiszi) / (CuValue) + stressZ / CuValue - thiszz * J / D))
            If Double.IsNaN(PultZ) = True Then
                PultZ = 0
            End If
            y50Z = E50Value * D * 2.5 'Strain 50% y50
            ' There are 21 entries, 0 to 20.
            ReDim Ufem(20), Pfem(20) 'inicializing matrix  U is initialized to avoid the function do not working due to lack of a standard initial input by the user
            Ufem(10) = 0
            Pfem(10) = 0

            Ufem(11) = Umult * 0.3 * y50Z
            Pfem(11) = L * Pmult * PultZ * 0.5 * 0.6694329500821695
            Dim i As Integer
            For i = 1 To 8
                Ufem(11 + i) = Umult * i * y50Z
                Pfem(11 + i) = L * Pmult * PultZ * 0.5 * ((i) ^ (1 / 3))
            Next
            Ufem(20) = Umult * 15 * y50Z
            ' At i = 8 the previous point reaches 0.5·8^(1/3) = 1.0·PultZ. The factor 1.0001 keeps
            ' this last force just above that point instead of equal to it.
            Pfem(20) = L * Pmult * PultZ * 1.0001
            Dim s As Integer
            For s = 0 To 9
                ' Mirror step as in the cyclic branch: index 10 is the origin, and points 0 to 9
                ' are the negated copies of 20 down to 11.
                Ufem(s) = -Ufem(20 - s)
                Pfem(s) = -Pfem(20 - s)
            Next

        End If
    End Sub
End Class
End Namespace
