' Builds a table of conversion factors, one entry per unit system, and divides pairs of entries to
' get factors that convert values from one system to another. SetUnitConversion fills two entries
' of an array that must already be sized. SetNewUnitConversions grows the array to six entries;
' entry 1 holds 1.0 for every factor, so each other entry is expressed relative to it. UnitConvert
' must be filled before any integer overload runs, because those overloads read it by one-based
' system number. Each converter divides a U1 field by the matching U2 field, and UnitsConvertArray
' applies one such factor to an array in place.
Namespace DEEPEX2014
Module MOD_UnitConversions

    ''' <summary>
    ''' Shared table read by every integer overload, indexed by system number minus one; it stays
    ''' Nothing until filled, and until then those overloads fail.
    ''' </summary>
    Public UnitConvert() As ModMain.UnitConversion

    ''' <summary>
    ''' U is not resized here, so the caller must pass an array whose upper bound is at least 1, or
    ''' the first assignment to U(1) throws IndexOutOfRangeException. Most entry 0 factors are
    ''' reciprocals of entry 1's: 0.3937007874... × 2.54 = 1 and 3.2808398950... × 0.3048 = 1.
    ''' </summary>
    Public Sub SetUnitConversion(ByRef U() As ModMain.UnitConversion)
        U(0).A = 0.15500031000062
        U(0).c = 20.876826722338205
        U(0).D = 0.39370078740157477
        U(0).Dx = 0.39370078740157477
        U(0).Dmm = 0.03937007874015748
        U(0).E = 0.14492753623188406
        U(0).F = 0.2247191011235955
        U(0).fc = 0.145
        U(0).g = 6.369426751592357
        U(0).I = 0.024025096100288298
        U(0).L = 3.280839895013123
        U(0).M = 0.7374631268436578
        U(0).S = 0.020876826722338204
        U(0).Sx = 0.061023744094732275
        U(0).W = 68.54009595613434
        U(0).PR = 0.145
        U(0).rA = 2
        U(0).rc = 3
        U(0).rD = 3
        U(0).rDx = 3
        U(0).rE = 1
        U(0).rF = 3
        U(0).rfc = 1
        U(0).rg = 3
        U(0).rI = 1
        U(0).rL = 3
        U(0).rM = 2
        U(0).rS = 4
        U(0).rSx = 1
        U(0).rW = 2
        U(0).IsCelcius = False
        ''English, conv to SI
        U(1).A = 6.4516
        U(1).c = 0.0479
        U(1).D = 2.54
        U(1).Dx = 2.54
        U(1).Dmm = 25.4
        U(1).E = 6.9
        U(1).F = 4.45
        U(1).fc = 6.8965517241379315
        U(1).g = 0.157
        U(1).I = 41.623142560000005
        U(1).L = 0.3048
        U(1).M = 1.356
        U(1).S = 47.9
        U(1).Sx = 16.387064000000002
        U(1).W = 0.01459
        U(1).PR = 6.8965517241379315
        U(1).rA = 2
        U(1).rc = 3
        U(1).rD = 3
        U(1).rDx = 3
        U(1).rE = 1
        U(1).rF = 3
        U(1).rfc = 1
        U(1).rg = 3
        U(1).rI = 1
        U(1).rL = 3
        U(1).rM = 2
        U(1).rS = 4
        U(1).rSx = 1
        U(1).rW = 2
        U(1).IsCelcius = True
    End Sub
    Public Sub SetNewUnitConversions(ByRef U() As ModMain.UnitConversion)
        Dim i As Integer = 0

        ReDim Preserve U(5)
        ' Same factors as U(1) in SetUnitConversion, except that rA is 3 rather than 2 and Fsub is
        ' also set.
        i = 0 'Original English
        U(i).A = 6.4516
        U(i).c = 0.0479
        U(i).D = 2.54
        U(i).Dx = 2.54
        U(i).Dmm = 25.4
        U(i).E = 6.9
        U(i).F = 4.45
        U(i).fc = 6.8965517241379315
        U(i).g = 0.157
        U(i).I = 41.623142560000005
        U(i).L = 0.3048
        U(i).M = 1.356
        U(i).S = 47.9
        U(i).Sx = 16.387064000000002
        U(i).W = 0.01459
        U(i).PR = 6.8965517241379315
        U(i).rA = 3
        U(i).rc = 3
        U(i).rD = 3
        U(i).rDx = 3
        U(i).rE = 1
        U(i).rF = 3
        U(i).rfc = 1
        U(i).rg = 3
        U(i).rI = 1
        U(i).rL = 3
        U(i).rM = 2
        U(i).rS = 4
        U(i).rSx = 1
        U(i).rW = 2
        ' IsCelcius gets integers in this routine; 0 converts to False and any nonzero value to
        ' True.
        U(i).IsCelcius = 0
        U(i).Fsub = 271.447138

        ' Every multiplier is 1.0, so dividing any entry by this one in DetermineUnitConvertor
        ' returns that entry's own factors unchanged.
        i = 1 'Original SI
        U(i).A = 1.0
        U(i).c = 1.0
        U(i).D = 1.0
        U(i).Dx = 1.0
        U(i).Dmm = 1
        U(i).E = 1.0
        U(i).F = 1.0
        U(i).fc = 1.0
        U(i).g = 1.0
        U(i).I = 1.0
        U(i).L = 1.0
        U(i).M = 1.0
        U(i).S = 1.0
        U(i).Sx = 1.0
        U(i).W = 1
        U(i).PR = 1.0
        U(i).rA = 2
        U(i).rc = 3
        U(i).rD = 3
        U(i).rDx = 3
        U(i).rE = 1
        U(i).rF = 3
        U(i).rfc = 1
        U(i).rg = 3
        U(i).rI = 1
        U(i).rL = 3
        U(i).rM = 2
        U(i).rS = 4
        U(i).rSx = 1
        U(i).rW = 2
        U(i).IsCelcius = 1
        U(i).Fsub = 1.0

        i = 2 'Centimeter
        U(i).A = 0.01
        U(i).c = 0.001
        U(i).D = 0.1
        U(i).Dx = 0.1
        U(i).Dmm = 1
        U(i).E = 1.0
        U(i).F = 0.001
        U(i).fc = 1.0
        U(i).g = 0.001
        U(i).I = 0.00010000000000000002
        U(i).L = 1.0
        U(i).M = 0.001
        U(i).S = 0.001
        U(i).Sx = 0.0010000000000000002
        U(i).W = 0.001
        U(i).PR = 0.001
        U(i).rA = 2
        U(i).rc = 3
        U(i).rD = 3
        U(i).rDx = 3
        U(i).rE = 1
        U(i).rF = 3
        U(i).rfc = 1
        U(i).rg = 3
        U(i).rI = 1
        U(i).rL = 3
        U(i).rM = 2
        U(i).rS = 4
        U(i).rSx = 1
        U(i).rW = 2
        U(i).IsCelcius = 1
        ' Fsub copies F, so it must come after the F assignment; placed earlier, it would pick up
        ' whatever F held before.
        U(i).Fsub = U(i).F

        ' Entries 3 and 4 build their factors from the same constant, 9.80665. Entry 4 scales it
        ' by 0.001, 0.01 or 10 per field, and entry 3 lowers rg to 2 and rS to 3.
        i = 3 'Kilonewtons
        U(i).A = 1.0
        U(i).c = 9.80665
        U(i).D = 1.0
        U(i).Dx = 1.0
        U(i).Dmm = 1
        U(i).E = 0.00980665
        U(i).F = 9.80665
        U(i).fc = 0.00980665
        U(i).g = 9.80665
        U(i).I = 1.0
        U(i).L = 1.0
        U(i).M = 9.80665
        U(i).S = 9.80665
        U(i).Sx = 1.0
        U(i).W = 9.80665
        U(i).PR = 9.80665
        U(i).rA = 2
        U(i).rc = 3
        U(i).rD = 3
        U(i).rDx = 3
        U(i).rE = 1
        U(i).rF = 3
        U(i).rfc = 1
        U(i).rg = 2
        U(i).rI = 1
        U(i).rL = 3
        U(i).rM = 2
        U(i).rS = 3
        U(i).rSx = 1
        U(i).rW = 2
        U(i).IsCelcius = 1
        U(i).Fsub = U(i).F

        i = 4 'Kilopascals
        U(i).A = 1.0
        U(i).c = 9.80665 * 0.001
        U(i).D = 1.0
        U(i).Dx = 1.0
        U(i).Dmm = 1
        U(i).E = 9.80665 * 0.01
        U(i).F = 9.80665 * 0.001
        U(i).fc = 9.80665 * 0.01
        U(i).g = 9.80665 * 0.001
        U(i).I = 1.0
        U(i).L = 1.0
        U(i).M = 9.80665 * 0.001
        U(i).S = 9.80665 * 0.001
        U(i).Sx = 1.0
        U(i).W = 9.80665 * 0.001
        U(i).PR = 9.80665 * 10
        U(i).rA = 2
        U(i).rc = 3
        U(i).rD = 3
        U(i).rDx = 3
        U(i).rE = 1
        U(i).rF = 3
        U(i).rfc = 1
        U(i).rg = 3
        U(i).rI = 1
        U(i).rL = 3
        U(i).rM = 2
        U(i).rS = 4
        U(i).rSx = 1
        U(i).rW = 2
        U(i).IsCelcius = 1
        U(i).Fsub = U(i).F

        i = 5 'Hectare meter
        U(i).A = 100.0 * 100
        U(i).c = 1.0
        U(i).D = 1.0 * 100
        U(i).Dx = 1.0 * 100
        U(i).Dmm = 1
        U(i).E = 1.0
        U(i).F = 1.0
        U(i).fc = 1.0
        U(i).g = 1.0
        U(i).I = 100 * 100 * 100 * 100.0
        U(i).L = 1.0
        U(i).M = 1.0
        U(i).S = 1.0
        U(i).Sx = 100.0 * 100 * 100.0
        U(i).W = 1.0
        U(i).PR = 1.0
        U(i).rA = 8
        U(i).rc = 6
        U(i).rD = 6
        U(i).rDx = 6
        U(i).rE = 1
        U(i).rF = 3
        U(i).rfc = 1
        U(i).rg = 3
        U(i).rI = 6
        U(i).rL = 3
        U(i).rM = 2
        U(i).rS = 3
        U(i).rSx = 6
        U(i).rW = 2
        U(i).IsCelcius = 1
        U(i).Fsub = U(i).F
    End Sub

    ''' <summary>
    ''' System numbers are one-based, so passing 0 reads index -1 and throws. The ByRef arguments
    ''' are read but never changed.
    ''' </summary>
    Function DetermineUnitConvertor(ByRef MyU1 As Integer, ByRef MyU2 As Integer) As ModMain.UnitConversion
        'Pritty self explanatory.
        Return DetermineUnitConvertor(UnitConvert(MyU1 - 1), UnitConvert(MyU2 - 1))
    End Function

    ''' <summary>
    ''' Each factor is U1 divided by U2. From entry 0 to entry 1, L = 0.3048 / 1.0 = 0.3048;
    ''' reversed, it is 1 / 0.3048 ≈ 3.2808. Fields not listed (the r fields and IsCelcius) keep
    ''' U2's values, because the result starts as U2. Entry 0 to entry 2 gives Fsub = 271.447138 /
    ''' 0.001 = 271447.138.
    ''' </summary>
    Function DetermineUnitConvertor(ByRef U1 As ModMain.UnitConversion, ByRef U2 As ModMain.UnitConversion) As ModMain.UnitConversion
        'Pritty self explanatory, continued
        DetermineUnitConvertor = U2
        With DetermineUnitConvertor
            .A = U1.A / U2.A
            .c = U1.c / U2.c
            .D = U1.D / U2.D
            .Dx = U1.Dx / U2.Dx
            .Dmm = U1.Dmm / U2.Dmm
            .E = U1.E / U2.E
            .F = U1.F / U2.F
            .fc = U1.fc / U2.fc
            .g = U1.g / U2.g
            .I = U1.I / U2.I
            .L = U1.L / U2.L
            .M = U1.M / U2.M
            .S = U1.S / U2.S
            .Sx = U1.Sx / U2.Sx
            .W = U1.W / U2.W
            .PR = U1.PR / U2.PR
            .Fsub = U1.Fsub / U2.Fsub
        End With
    End Function
    ''' <summary>
    ''' Returns only the S ratio, without building a whole converter.
    ''' </summary>
    Function DetermineUnitConvertorStress(ByRef MyU1 As Integer, ByRef MyU2 As Integer) As Double
        'Pritty self explanatory.
        Return DetermineUnitConvertorStress(UnitConvert(MyU1 - 1), UnitConvert(MyU2 - 1))
    End Function
    ''' <summary>
    ''' From entry 0 to entry 1, the result is 47.9 / 1.0 = 47.9.
    ''' </summary>
    Function DetermineUnitConvertorStress(ByRef U1 As ModMain.UnitConversion, ByRef U2 As ModMain.UnitConversion) As Double
        'Pritty self explanatory, continued
        DetermineUnitConvertorStress = U1.S / U2.S
    End Function
    ''' <summary>
    ''' Returns only the F ratio for the two one-based systems.
    ''' </summary>
    Function DetermineUnitConvertorForce(ByRef MyU1 As Integer, ByRef MyU2 As Integer) As Double
        'Pritty self explanatory.
        Return DetermineUnitConvertorForce(UnitConvert(MyU1 - 1), UnitConvert(MyU2 - 1))
    End Function
    ''' <summary>
    ''' From entry 0 to entry 3, the result is 4.45 / 9.80665 ≈ 0.4538.
    ''' </summary>
    Function DetermineUnitConvertorForce(ByRef U1 As ModMain.UnitConversion, ByRef U2 As ModMain.UnitConversion) As Double
        'Pritty self explanatory, continued
        DetermineUnitConvertorForce = U1.F / U2.F
    End Function
    ''' <summary>
    ''' Returns only the c ratio for the two one-based systems.
    ''' </summary>
    Function DetermineUnitConvertorCohesion(ByRef MyU1 As Integer, ByRef MyU2 As Integer) As Double
        'Pritty self explanatory.
        Return DetermineUnitConvertorCohesion(UnitConvert(MyU1 - 1), UnitConvert(MyU2 - 1))
    End Function
    ''' <summary>
    ''' From entry 3 to entry 4, the result is 9.80665 / 0.00980665 = 1000.
    ''' </summary>
    Function DetermineUnitConvertorCohesion(ByRef U1 As ModMain.UnitConversion, ByRef U2 As ModMain.UnitConversion) As Double
        'Pritty self explanatory, continued
        DetermineUnitConvertorCohesion = U1.c / U2.c
    End Function
    ''' <summary>
    ''' Returns only the g ratio for the two one-based systems.
    ''' </summary>
    Function DetermineUnitConvertorDensity(ByRef MyU1 As Integer, ByRef MyU2 As Integer) As Double
        'Pritty self explanatory.
        Return DetermineUnitConvertorDensity(UnitConvert(MyU1 - 1), UnitConvert(MyU2 - 1))
    End Function
    ''' <summary>
    ''' From entry 0 to entry 1, the result is 0.157 / 1.0 = 0.157.
    ''' </summary>
    Function DetermineUnitConvertorDensity(ByRef U1 As ModMain.UnitConversion, ByRef U2 As ModMain.UnitConversion) As Double
        'Pritty self explanatory, continued
        DetermineUnitConvertorDensity = U1.g / U2.g
    End Function
    ''' <summary>
    ''' Returns only the L ratio for the two one-based systems.
    ''' </summary>
    Function DetermineUnitConvertorLength(ByRef MyU1 As Integer, ByRef MyU2 As Integer) As Double
        'Pritty self explanatory.
        Return DetermineUnitConvertorLength(UnitConvert(MyU1 - 1), UnitConvert(MyU2 - 1))
    End Function
    ''' <summary>
    ''' From entry 1 to entry 0, the result is 1.0 / 0.3048 ≈ 3.2808.
    ''' </summary>
    Function DetermineUnitConvertorLength(ByRef U1 As ModMain.UnitConversion, ByRef U2 As ModMain.UnitConversion) As Double
        'Pritty self explanatory, continued
        DetermineUnitConvertorLength = U1.L / U2.L
    End Function
    ''' <summary>
    ''' Returns the fc ratio, not an fy field, for the two one-based systems.
    ''' </summary>
    Function DetermineUnitConvertorFy(ByRef MyU1 As Integer, ByRef MyU2 As Integer) As Double
        'Pritty self explanatory.
        Return DetermineUnitConvertorFy(UnitConvert(MyU1 - 1), UnitConvert(MyU2 - 1))
    End Function
    ''' <summary>
    ''' From entry 0 to entry 1, the result is 6.8965517... / 1.0.
    ''' </summary>
    Function DetermineUnitConvertorFy(ByRef U1 As ModMain.UnitConversion, ByRef U2 As ModMain.UnitConversion) As Double
        'Pritty self explanatory, continued
        DetermineUnitConvertorFy = U1.fc / U2.fc
    End Function

    ''' <summary>
    ''' A is passed ByVal, but an array is a reference, so the caller sees the changed elements.
    ''' Nothing is done when A is Nothing. An empty array has upper bound -1, so both loops are
    ''' skipped.
    ''' </summary>
    Public Sub UnitsConvertArray(ByVal A() As Double, ByRef u As Double, ByRef iR As Integer, ByRef DoRound As Boolean)
        If A IsNot Nothing Then
            For i As Integer = 0 To A.GetUpperBound(0)
                A(i) *= u
            Next
            ' Rounding runs only after every element is multiplied. Math.Round with a digit count
            ' rounds midpoints to even, and it throws if iR is outside 0 to 15. For example, 2.5 ×
            ' 0.3048 = 0.762, which rounds to 0.76 with iR = 2.
            If DoRound Then
                For i As Integer = 0 To A.GetUpperBound(0)
                    A(i) = Math.Round(A(i), iR)
                Next
            End If
        End If
    End Sub
End Module
End Namespace
