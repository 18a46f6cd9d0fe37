' Computes a pile's base resistance and shaft friction from averaged CPT cone resistances, in EC7
' form. Return_qUlt builds base resistance from four things: a membrane factor from the friction
' angle and length ratio, an optional base-enlargement coefficient from the BcoeffCalculation
' grid, and the installation factor from Return_factor_alphaP_Sands_GravellySands_Clays; it then
' caps the result at a unit-dependent limit. Return_Sidefs chooses a friction ratio by soil code
' and multiplies it by qC. For sand and gravel the ratio comes from a pile-type table; for clay
' and silt it comes from a cone-resistance threshold. The functions share no state, and every unit
' rescaling depends only on MyI.UnitSystem.
Namespace DEEPEX2014
Module MOD_CPT_EC7_Methods

Public Class CPT_EC7_Method
    'return qULT in tsf
    Function Return_qUlt(ByRef PILEINSTALL As Integer, ByRef SOIL_TYPE As Integer, ByRef qCImean As Double, ByRef qCIImean As Double, ByRef qCIIImean As Double, ByRef MyI As ProjectInformation, ByRef MyFRrad As Double, ByRef ratLbyD As Double, ByRef Hbase As Double, ByRef DpileTOP As Double, ByRef DpileBase As Double) As Double
        Dim qULT As Double
        ' The ratio is raised to at least 0.5 before forming Am = (1 + sin(MyFRrad)/ratio)/(1 +
        ' sin(MyFRrad)), which keeps Am bounded. With sin = 0.5, Am is 1.0 at ratio 1 and 0.833 at
        ' ratio 2. The unclamped ratLbyD still feeds the base lookup.
        Dim ratLbyddiam As Double = Math.Max(0.5, ratLbyD)
        'membrane factor
        Dim Am As Double = (1 + Math.Sin(MyFRrad) / ratLbyddiam) / (1 + Math.Sin(MyFRrad))
        ' Cap on qULT. It is 15000 as written for UnitSystem 2; any other system rescales it by
        ' UnitConvert(1).S over that system's factor, the same rescaling QC_LIM uses.
        Dim TR As Double = 15000
        If (MyI.UnitSystem <> 2) Then
            TR *= MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
        End If

        'get Bcoeff
        Dim abcoeff As Double = 1
        ' Without a base height the coefficient stays 1. Otherwise x is the squared base-to-top
        ' diameter ratio and y is the length ratio times top/base diameter. For example, base/top
        ' = 1.5 and ratLbyD = 1 give x = 2.25 and y ≈ 0.667.
        If Hbase > 0 Then
            abcoeff = BcoeffCalculation((DpileBase / DpileTOP) ^ 2, ratLbyD * DpileTOP / DpileBase)
        End If
        Dim alphaP As Double = Return_factor_alphaP_Sands_GravellySands_Clays(SOIL_TYPE, PILEINSTALL)
        ' Averages the first two means, adds the third and halves the sum. For example, alphaP
        ' 0.3, abcoeff 1, Am 1 and means 100, 100, 80 give 0.5·0.3·(100+80) = 27, before the TR
        ' cap.
        qULT = 0.5 * alphaP * abcoeff * Am * ((qCImean + qCIImean) / 2 + qCIIImean)
        qULT = Math.Min(qULT, TR)

        Return qULT

    End Function
    'alpha_p for EC7 case D, 
    Function Return_factor_alphaP_Sands_GravellySands_Clays(ByRef SOIL_TYPE As Integer, ByRef PILETYPE As Integer) As Double

        ' Pile types not listed keep 0.6. After halving, the results are 0.3 for those types, 0.4
        ' for type 5, 0.44 for type 6 and 0.5 for type 2.
        Dim alphaP As Double = 6 / 10
        Select Case PILETYPE
            Case 5 ' CFA
                alphaP = 8 / 10
            Case 6 ' Jettyed
                alphaP = 88 / 100
            Case 2 'DD
                alphaP = 10 / 10
        End Select
        'Applying safety factor of 2 
        alphaP /= 2
        Return alphaP

    End Function

    Function Return_Sidefs(ByRef SOIL_TYPE As Integer, ByRef PILETYPE As Integer, ByRef qC As Double, ByRef MyI As ProjectInformation) As Double
        Dim fs As Double

        Dim alphaS As Double
        ' Soil codes outside 0–3 match no case, so alphaS stays 0 and fs is 0.
        Select Case SOIL_TYPE
            '0 Sand
            '1 Clay
            '2 Silt
            '3 Gravel
            Case 2, 1
                alphaS = return_factor_alphaS_ClaySilt(SOIL_TYPE, qC, MyI)
            Case 3, 0
                alphaS = Return_factor_alphaS_Sands_GravellySands(SOIL_TYPE, PILETYPE)
        End Select


        fs = alphaS * qC
        Return fs

    End Function



    'alpha_s for EC7 case D, 
    Function Return_factor_alphaS_Sands_GravellySands(ByRef SOIL_TYPE As Integer, ByRef PILETYPE As Integer) As Double

        ' Unlisted pile types keep 0.005. The gravel halving applies on top, so for example type 2
        ' in gravel gives 0.01/2 = 0.005.
        Dim alphaS As Double = 5 / 1000
        Select Case PILETYPE
            Case 5 ' CFA
                alphaS = 6 / 1000
            Case 6 ' Jettyed
                alphaS = 72 / 10000
            Case 2 'DD
                alphaS = 10 / 1000
        End Select
        'Applying a safety factor of 2 for gravels.
        If (SOIL_TYPE = 3) Then
            alphaS /= 2
        End If
        Return alphaS

    End Function

    Function return_factor_alphaS_ClaySilt(SOIL_TYPE As Integer, qC As Double, ByRef MyI As ProjectInformation) As Double
        Dim alphaS As Double = 2.5 / 100
        ' The threshold is 3000 for UnitSystem 2 and is rescaled otherwise. Only clay (code 1)
        ' uses it: above the threshold the ratio is 0.03, at or below it 0.02. Silt keeps 0.025
        ' whatever qC is.
        Dim QC_LIM As Double = 2000 * 1.5
        If (MyI.UnitSystem <> 2) Then
            QC_LIM *= MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
        End If

        If (SOIL_TYPE = 1) Then
            If (qC > QC_LIM) Then
                alphaS = 3 / 100
            Else
                alphaS = 2 / 100
            End If
        End If
        Return alphaS
    End Function

    ''' <summary>
    ''' Reads a 21×21 grid without interpolation. x is clamped to [1,3] and y to [0,2], and each is
    ''' snapped to its nearest grid value; when the two computed distances are equal, the upper grid
    ''' value wins. The row is chosen by y and the column by x.
    ''' </summary>
    Public Function BcoeffCalculation(xo As Single, yo As Single)
        xo = Math.Max(Math.Min(3, xo), 1)
        yo = Math.Max(Math.Min(2, yo), 0)

        Dim ccurve = {1, 1.1, 1.2, 1.3, 1.4, 1.5, 1.6, 1.7, 1.8, 1.9, 2, 2.1, 2.2, 2.3, 2.4, 2.5, 2.6, 2.7, 2.8, 2.9, 3}    'Length=x
        Dim ncurve = {0, 0.1, 0.2, 0.3, 0.4, 0.5, 0.6, 0.7, 0.8, 0.9, 1, 1.1, 1.2, 1.3, 1.4, 1.5, 1.6, 1.7, 1.8, 1.9, 2}       'Distance = y
        Dim babcoeff = New Double(,) {{1, 0.893, 0.868, 0.843, 0.817, 0.792, 0.767, 0.741, 0.716, 0.69, 0.662, 0.634, 0.606, 0.6, 0.6, 0.6, 0.6, 0.6, 0.6, 0.6, 0.6}, {1, 0.9, 0.876, 0.853, 0.83, 0.808, 0.786, 0.759, 0.731, 0.715, 0.698, 0.676, 0.655, 0.645, 0.645, 0.644, 0.634, 0.621, 0.606, 0.6, 0.6}, {1, 0.913, 0.883, 0.859, 0.836, 0.818, 0.8, 0.773, 0.752, 0.735, 0.717, 0.709, 0.702, 0.69, 0.682, 0.672, 0.662, 0.648, 0.633, 0.618, 0.6}, {1, 0.925, 0.889, 0.865, 0.845, 0.827, 0.809, 0.789, 0.771, 0.753, 0.735, 0.727, 0.72, 0.713, 0.706, 0.7, 0.69, 0.675, 0.65, 0.625, 0.6}, {1, 0.938, 0.895, 0.873, 0.855, 0.837, 0.82, 0.805, 0.789, 0.772, 0.754, 0.745, 0.738, 0.731, 0.725, 0.718, 0.711, 0.709, 0.706, 0.704, 0.702}, {1, 0.951, 0.902, 0.883, 0.866, 0.848, 0.831, 0.817, 0.805, 0.79, 0.772, 0.763, 0.756, 0.75, 0.742, 0.734, 0.728, 0.725, 0.723, 0.721, 0.717}, {1, 0.951, 0.913, 0.894, 0.877, 0.86, 0.842, 0.83, 0.817, 0.805, 0.79, 0.781, 0.774, 0.766, 0.758, 0.75, 0.745, 0.742, 0.74, 0.737, 0.733}, {1, 0.951, 0.925, 0.906, 0.888, 0.871, 0.854, 0.842, 0.83, 0.818, 0.806, 0.798, 0.79, 0.782, 0.774, 0.766, 0.761, 0.759, 0.756, 0.752, 0.749}, {1, 0.956, 0.937, 0.918, 0.899, 0.882, 0.866, 0.854, 0.842, 0.831, 0.821, 0.813, 0.806, 0.798, 0.79, 0.782, 0.778, 0.775, 0.771, 0.768, 0.764}, {1, 0.969, 0.95, 0.931, 0.912, 0.893, 0.879, 0.867, 0.857, 0.847, 0.837, 0.829, 0.821, 0.813, 0.806, 0.798, 0.794, 0.791, 0.787, 0.783, 0.78}, {1, 0.981, 0.962, 0.943, 0.924, 0.905, 0.893, 0.883, 0.872, 0.862, 0.852, 0.844, 0.837, 0.829, 0.821, 0.815, 0.811, 0.807, 0.803, 0.799, 0.795}, {1, 0.981, 0.962, 0.943, 0.924, 0.912, 0.905, 0.898, 0.888, 0.878, 0.868, 0.86, 0.852, 0.845, 0.838, 0.832, 0.828, 0.824, 0.82, 0.816, 0.813}, {1, 0.981, 0.962, 0.943, 0.932, 0.922, 0.915, 0.909, 0.902, 0.893, 0.883, 0.875, 0.868, 0.862, 0.856, 0.85, 0.845, 0.841, 0.838, 0.834, 0.831}, {1, 0.981, 0.962, 0.951, 0.942, 0.932, 0.925, 0.918, 0.912, 0.906, 0.899, 0.892, 0.886, 0.879, 0.873, 0.867, 0.863, 0.859, 0.856, 0.852, 0.849}, {1, 0.981, 0.971, 0.961, 0.951, 0.942, 0.935, 0.928, 0.922, 0.916, 0.912, 0.908, 0.902, 0.897, 0.89, 0.884, 0.88, 0.877, 0.874, 0.871, 0.868}, {1, 0.99, 0.981, 0.971, 0.961, 0.951, 0.944, 0.938, 0.932, 0.927, 0.927, 0.922, 0.917, 0.912, 0.907, 0.901, 0.898, 0.895, 0.892, 0.889, 0.886}, {1, 1, 0.99, 0.981, 0.971, 0.961, 0.954, 0.948, 0.942, 0.942, 0.942, 0.937, 0.932, 0.926, 0.921, 0.921, 0.918, 0.914, 0.911, 0.908, 0.905}, {1, 1, 1, 0.99, 0.981, 0.971, 0.964, 0.958, 0.956, 0.956, 0.956, 0.951, 0.946, 0.941, 0.941, 0.941, 0.937, 0.934, 0.931, 0.929, 0.929}, {1, 1, 1, 1, 0.99, 0.981, 0.974, 0.971, 0.971, 0.971, 0.971, 0.966, 0.961, 0.96, 0.96, 0.96, 0.957, 0.954, 0.952, 0.952, 0.952}, {1, 1, 1, 1, 1, 0.99, 0.985, 0.985, 0.985, 0.985, 0.985, 0.98, 0.98, 0.98, 0.98, 0.98, 0.977, 0.976, 0.976, 0.976, 0.976}, {1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1}}
        Dim iixIndex As Integer
        Dim iiyIndex As Integer
        ' Because both inputs are clamped, a finite value always finds a bracket. A NaN finds none
        ' and leaves the index at 0.
        For i As Integer = 0 To ccurve.Count - 2
            If xo >= (ccurve(i)) And xo <= (ccurve(i + 1)) Then
                If (xo - ccurve(i) < ccurve(i + 1) - xo) Then
                    iixIndex = i
                Else
                    iixIndex = i + 1
                End If
                Exit For
            End If
        Next i
        For i As Integer = 0 To ncurve.Count - 2
            If yo >= (ncurve(i)) And yo <= (ncurve(i + 1)) Then
                If (yo - ncurve(i) < ncurve(i + 1) - yo) Then
                    iiyIndex = i
                Else
                    iiyIndex = i + 1
                End If
                Exit For
            End If
        Next i
        ' For example, x = 2.24 snaps to 2.2 (column 12) and y = 0.667 snaps to 0.7 (row 7),
        ' returning 0.79. Every entry in the first column and the last row is 1.
        Return babcoeff(iiyIndex, iixIndex)

    End Function

End Class

End Module
End Namespace
