Namespace DEEPEX2014
Public Class StiffClayReeseW
    Inherits Layer
    Dim CuValue As Single
    Dim E50Value As Single
    Dim J As Single
    Dim iscyclic As Boolean
    Public Overrides Sub inputStiffClayW(gwater, startingDepth, endingDepth, cu, Vstress, specificWeight, e50, cyclic)
        'create a default definition of stiff clay following recommendations in L.C. Reese	and  W.R.	Cox	(1969)	for	Soil	Classification	and	Design	Recommendations	in	Drilled	Piles	in	Texas. Research	Report	89-8.	 Center	for	Highway	Research,	The	University	of	Texas	at	Austin, Austin, Texas.
        iscyclic = CBool(cyclic)
        gw = gwater
        stressZ = Vstress
        ' Below the water table gb is specificWeight minus gw.
        If UnderWater = True Then
            gb = (specificWeight - gw)
        Else
            gb = specificWeight
        End If
        zi = startingDepth
        zf = endingDepth
        CuValue = cu
        E50Value = e50
        ' A non-positive e50 becomes 0.01, keeping y50 above zero for the divisions by y50 in the
        ' curve builders.
        If e50 <= 0 Then E50Value = 1 / 100
    End Sub
    Public Overrides Function Pu(zz, D, theta)
        'compute ultimate pile capacity (load per unit of length) following the recommendations in L.C. Reese	and  W.R.	Cox	(1969)	for	Soil	Classification	and	Design	Recommendations	in	Drilled	Piles	in	Texas. Research	Report	89-8.	 Center	for	Highway	Research,	The	University	of	Texas	at	Austin, Austin, Texas.
        Dim z, zs As Single
        ' z is measured from zo, so -z acts as depth and grows downward.
        z = zz - zo
        zs = zi - zo
        'the following is to account of ground slope. Reference: Isenhower, Wang (2013) "NCEER/AFOSR/ASCE 1996 Soil-Pile Interaction Workshop Results for ASCE Comparison Excercise, Feb 2013 Pile Buckling and Lateral Load Analyses" 
        z = z + zgeor
        zs = zs + zgeor
        Dim zeta As Double = 1
        ' A zero slope keeps zeta at exactly 1 instead of the fit's 0.9887. For theta = 10 the fit
        ' gives 0.005 + 0.114 + 0.9887 = 1.1077, clamped to 0.5 through 1.8.
        If theta <> 0 Then
            zeta = 0.00005 * theta ^ 2 + 0.0114 * theta + 0.9887
            zeta = Math.Max(0.5, zeta)
            zeta = Math.Min(1.8, zeta)
        End If
        ' The smaller of flow-around and wedge resistance governs. With cu = 50, D = 1, gb = 10,
        ' stressZ = 0, zs = 0 and z = -2, 11 cu D = 550 and the wedge gives 100 + 20 + 283 = 403,
        ' so 403 times zeta is returned.
        Return zeta * Math.Min(11 * CuValue * D, 2 * CuValue * D + (gb * (-z + zs) + stressZ) * D - 2.83 * CuValue * z)
    End Function
    ''' <summary>
    ''' For example, 2.5 x 0.01 x 0.5 = 0.0125. Depth does not enter.
    ''' </summary>
    Public Overrides Function y50(ByRef zz, D)
        Dim z, zs As Single
        z = zz - zo
        zs = zi - zo
        'the following is compute the y50 value recommended of L.C. Reese	and  W.R.	Cox	(1969)	for	Soil	Classification	and	Design	Recommendations	in	Drilled	Piles	in	Texas. Research	Report	89-8.	 Center	for	Highway	Research,	The	University	of	Texas	at	Austin. Austin, Texas.
        Return E50Value * D * 2.5
    End Function
    Public Overrides Sub MaterialRecorder(materialId, ByRef zz, ByVal D, ByVal L, ByVal a, Optional ByVal Pmult = 1, Optional ByVal Umult = 1)
        'compute and print multi-layer linear model for piles using FEMA 356 reccomendations
        Dim z, zs As Single
        z = zz - zo
        zs = zi - zo
        Dim zeta As Single = 1
        'the following is to account of ground slope. Reference: Isenhower, Wang (2013) "NCEER/AFOSR/ASCE 1996 Soil-Pile Interaction Workshop Results for ASCE Comparison Excercise, Feb 2013 Pile Buckling and Lateral Load Analyses" 
        z = z + zgeor
        zs = zs + zgeor
        If a <> 0 Then
            zeta = 0.00005 * a ^ 2 + 0.0114 * a + 0.9887
            zeta = Math.Max(0.5, zeta)
            zeta = Math.Min(1.8, zeta)
        End If
        Dim Pur = L * zeta * Math.Min(11 * CuValue * D, 2 * CuValue * D + (gb * (-z + zs) + stressZ) * D - 2.83 * CuValue * z)
        Dim y50 = E50Value * D * 2.5
        'Following FEMA 356 : "Table 10-8 Recommended Nonlinear Soil Stiffness for Piles, Drilled Shafts, and Augered Shafts"
        Dim zD As Single
        ' zD follows the depth ratio -z/D. The cyclic fit is held at 0.3 past 1.5 diameters, where
        ' it reaches about 0.295. The static fit is held at 0.6 past 4 diameters, where it reaches
        ' about 0.6015.
        If iscyclic = True Then
            If -z / D > 1.5 Then
                zD = 0.3
            Else
                zD = -0.0563 * (-z / D) ^ 2 + 0.1502 * (-z / D) + 0.1965
            End If
        Else
            If -z / D > 4 Then
                zD = 0.6
            Else
                zD = 0.006 * (-z / D) ^ 3 - 0.0716 * (-z / D) ^ 2 + 0.2893 * (-z / D) + 0.2059
            End If
        End If
        ' Near the surface both fits fall below 0.23, e.g. the cyclic one gives 0.1965 at -z/D =
        ' 0, so the floor lifts it.
        zD = Math.Max(zD, 0.23)
        Dim MLstring As String = ""
        Dim x_axis As Single
        If iscyclic = True Then
            'do table 10-11
            Dim u30 As Single = 4.1 * zD * y50
            ' The six points trace a parabola peaking at zD times Pur at 0.45 times u30. At 0.6
            ' times u30 it falls by (1/3)^2.5, or 0.064, which is why the later segments start
            ' from 0.936 times zD times Pur.
            For k = 1 To 6
                x_axis = 0.1 * k * u30
                MLstring += " " & Umult * x_axis & " " & L * Pmult * (zD * Pur * (1 - (Math.Abs((x_axis - 0.45 * u30) / (0.45 * u30)) ^ 2.5)))
            Next
            x_axis = 1.8 * u30
            MLstring += " " & Umult * x_axis & " " & L * Pmult * (0.936 * zD * Pur - 0.085 / y50 * Pur * (x_axis - 0.6 * u30))
            x_axis = 2 * u30
            MLstring += " " & Umult * x_axis & " " & L * Pmult * (0.936 * zD * Pur - 0.102 / y50 * Pur * u30)
        Else
            'do table 10-9
            x_axis = 0.3 * zD * y50
            MLstring += " " & Umult * x_axis & " " & L * Pmult * (0.5 * Pur * ((x_axis / y50) ^ 0.5))
            x_axis = 0.7 * zD * y50
            MLstring += " " & Umult * x_axis & " " & L * Pmult * (0.5 * Pur * ((x_axis / y50) ^ 0.5))
            x_axis = zD * y50
            MLstring += " " & Umult * x_axis & " " & L * Pmult * (0.5 * Pur * ((x_axis / y50) ^ 0.5))
            x_axis = 2 * zD * y50
            ' Past zD times y50 a softening term is subtracted. At 6 times zD times y50 it equals
            ' 0.055 times 5^1.25, about 0.411, the constant the linear tail starts from.
            MLstring += " " & Umult * x_axis & " " & L * Pmult * (0.5 * Pur * ((x_axis / y50) ^ 0.5) - 0.055 * Pur * ((((x_axis - zD * y50) / zD) / y50) ^ 1.25))
            x_axis = 4 * zD * y50
            MLstring += " " & Umult * x_axis & " " & L * Pmult * (0.5 * Pur * ((x_axis / y50) ^ 0.5) - 0.055 * Pur * ((((x_axis - zD * y50) / zD) / y50) ^ 1.25))
            x_axis = 6 * zD * y50
            MLstring += " " & Umult * x_axis & " " & L * Pmult * (0.5 * Pur * ((x_axis / y50) ^ 0.5) - 0.055 * Pur * ((((x_axis - zD * y50) / zD) / y50) ^ 1.25))
            x_axis = 10 * zD * y50
            MLstring += " " & Umult * x_axis & " " & L * Pmult * (0.5 * Pur * (6 * zD) ^ 0.5 - 0.411 * Pur - 0.0625 / y50 * Pur * (x_axis - 6 * zD * y50))
            x_axis = 14 * zD * y50
            MLstring += " " & Umult * x_axis & " " & L * Pmult * (0.5 * Pur * (6 * zD) ^ 0.5 - 0.411 * Pur - 0.0625 / y50 * Pur * (x_axis - 6 * zD * y50))
            x_axis = 18 * zD * y50
            MLstring += " " & Umult * x_axis & " " & L * Pmult * (0.5 * Pur * (6 * zD) ^ 0.5 - 0.411 * Pur - 0.0625 / y50 * Pur * (x_axis - 6 * zD * y50))
            x_axis = 20 * zD * y50
            MLstring += " " & Umult * x_axis & " " & L * Pmult * (0.5 * Pur * (6 * zD) ^ 0.5 - 0.411 * Pur - 0.75 * Pur * zD) * 0.999
        End If
        ' File number 1 must already be open. Each pair in MLstring is a deflection followed by a
        ' load.
        PrintLine(1, "uniaxialMaterial MultiLinear " & materialId & " " & MLstring)
    End Sub
    ''' <summary>
    ''' Builds the spring points as arrays with the origin in the middle and a mirrored negative
    ''' branch.
    ''' </summary>
    Public Overrides Sub MaterialRecorderDeepFEM(ByRef Pfem() As Object, ByRef Ufem() As Object, materialId As Object, ByRef zz As Object, ByVal D As Object, ByVal L As Object, ByVal a As Object, Optional ByVal Pmult As Object = 1, Optional ByVal Umult As Object = 1)
        'compute multi-layer linear model for piles using FEMA 356 reccomendations
        Dim z, zs As Single
        z = zz - zo
        zs = zi - zo
        Dim zeta As Single = 1
        'the following is to account of ground slope. Reference: Isenhower, Wang (2013) "NCEER/AFOSR/ASCE 1996 Soil-Pile Interaction Workshop Results for ASCE Comparison Excercise, Feb 2013 Pile Buckling and Lateral Load Analyses" 
        z = z + zgeor
        zs = zs + zgeor
        If a <> 0 Then
            zeta = 0.00005 * a ^ 2 + 0.0114 * a + 0.9887
            zeta = Math.Max(0.5, zeta)
            zeta = Math.Min(1.8, zeta)
        End If
        Dim Pur = L * zeta * Math.Min(11 * CuValue * D, 2 * CuValue * D + (gb * (-z + zs) + stressZ) * D - 2.83 * CuValue * z)
        Dim y50 = E50Value * D * 2.5
        'Following FEMA 356 : "Table 10-8 Recommended Nonlinear Soil Stiffness for Piles, Drilled Shafts, and Augered Shafts"
        Dim zD As Single
        If iscyclic = True Then
            If -z / D > 1.5 Then
                zD = 0.3
            Else
                zD = -0.0563 * (-z / D) ^ 2 + 0.1502 * (-z / D) + 0.1965
            End If
        Else
            If -z / D > 4 Then
                zD = 0.6
            Else
                zD = 0.006 * (-z / D) ^ 3 - 0.0716 * (-z / D) ^ 2 + 0.2893 * (-z / D) + 0.2059
            End If
        End If
        zD = Math.Max(zD, 0.23)
        Dim x_axis As Single
        If iscyclic = True Then
            'do table 10-11
            ReDim Ufem(16)
            ReDim Pfem(16)
            Ufem(8) = 0 : Pfem(8) = 0
            Dim u30 As Single = 4.1 * zD * y50
            For k = 1 To 6
                x_axis = 0.1 * k * u30
                Ufem(8 + k) = Umult * 0.1 * k * u30
                Pfem(8 + k) = L * Pmult * (zD * Pur * (1 - (Math.Abs((x_axis - 0.45 * u30) / (0.45 * u30)) ^ 2.5)))
            Next
            x_axis = 1.8 * u30
            Ufem(15) = Umult * 1.8 * u30
            Pfem(15) = L * Pmult * (0.936 * zD * Pur - 0.085 / y50 * Pur * (x_axis - 0.6 * u30))
            x_axis = 2 * u30
            Ufem(16) = Umult * 2 * u30
            Pfem(16) = L * Pmult * (0.936 * zD * Pur - 0.102 / y50 * Pur * u30)
            ' The negative half mirrors the positive one through the origin at index 8, so the 17
            ' entries run in ascending deflection from -2 times u30 to 2 times u30.
            For k = 0 To 7
                Ufem(k) = -Ufem(16 - k)
                Pfem(k) = -Pfem(16 - k)
            Next
        Else
            'do table 10-9
            ReDim Ufem(20)
            ReDim Pfem(20)
            Ufem(10) = 0 : Pfem(10) = 0
            x_axis = 0.3 * zD * y50
            Ufem(11) = Umult * x_axis
            Pfem(11) = L * Pmult * (0.5 * Pur * ((x_axis / y50) ^ 0.5))
            x_axis = 0.7 * zD * y50
            Ufem(12) = Umult * x_axis
            Pfem(12) = L * Pmult * (0.5 * Pur * ((x_axis / y50) ^ 0.5))
            x_axis = zD * y50
            Ufem(13) = Umult * x_axis
            Pfem(13) = L * Pmult * (0.5 * Pur * ((x_axis / y50) ^ 0.5))
            x_axis = 2 * zD * y50
            Ufem(14) = Umult * x_axis
            Pfem(14) = L * Pmult * (0.5 * Pur * ((x_axis / y50) ^ 0.5) - 0.055 * Pur * ((((x_axis - zD * y50) / zD) / y50) ^ 1.25))
            x_axis = 4 * zD * y50
            Ufem(15) = Umult * x_axis
            Pfem(15) = L * Pmult * (0.5 * Pur * ((x_axis / y50) ^ 0.5) - 0.055 * Pur * ((((x_axis - zD * y50) / zD) / y50) ^ 1.25))
            x_axis = 6 * zD * y50
            Ufem(16) = Umult * x_axis
            Pfem(16) = L * Pmult * (0.5 * Pur * ((x_axis / y50) ^ 0.5) - 0.055 * Pur * ((((x_axis - zD * y50) / zD) / y50) ^ 1.25))
            x_axis = 10 * zD * y50
            Ufem(17) = Umult * x_axis
            Pfem(17) = L * Pmult * (0.5 * Pur * (6 * zD) ^ 0.5 - 0.411 * Pur - 0.0625 / y50 * Pur * (x_axis - 6 * zD * y50))
            x_axis = 14 * zD * y50
            Ufem(18) = Umult * x_axis
            Pfem(18) = L * Pmult * (0.5 * Pur * (6 * zD) ^ 0.5 - 0.411 * Pur - 0.0625 / y50 * Pur * (x_axis - 6 * zD * y50))
            x_axis = 18 * zD * y50
            Ufem(19) = Umult * x_axis
            Pfem(19) = L * Pmult * (0.5 * Pur * (6 * zD) ^ 0.5 - 0.411 * Pur - 0.0625 / y50 * Pur * (x_axis - 6 * zD * y50))
            x_axis = 20 * zD * y50
            Ufem(20) = Umult * x_axis
            Pfem(20) = L * Pmult * (0.5 * Pur * (6 * zD) ^ 0.5 - 0.411 * Pur - 0.0625 / y50 * Pur * (x_axis - 6 * zD * y50))
            ' Same mirroring through index 10, giving 21 entries in ascending deflection.
            For k = 0 To 9
                Ufem(k) = -Ufem(20 - k)
                Pfem(k) = -Pfem(20 - k)
            Next
        End If
    End Sub
End Class
End Namespace
