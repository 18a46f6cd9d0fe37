' Holds one set of extreme result values from a 3D finite element run and selects one of them by
' an integer result code. Every field starts at 0, and Reset writes 0 back to all eighteen, so a
' reused instance begins again from a zero baseline. The four lookup functions share one scheme.
' Soil codes 6 to 8 and shell codes 8 to 10 pick the Dx, Dy and Dz extremes, and shell codes 3 and
' 4 pick M11 and M22. Other listed codes give Nothing, and unlisted codes give 0.
Namespace DEEPEX2014
Public Module MOD_GlobalFEM3Dresults

    Public Class GlobalFEM3Dresults
        Public Dxmin As Double = 0
        Public Dxmax As Double = 0
        Public Dymin As Double = 0
        Public Dymax As Double = 0
        Public Dzmin As Double = 0
        Public Dzmax As Double = 0
        Public M11max As Double = 0
        Public M11min As Double = 0
        Public M22max As Double = 0
        Public M22min As Double = 0
        Public N11max As Double = 0
        Public N22max As Double = 0
        ''' <summary>
        ''' RMAX, RMIN, N11max, N22max and the four _WALL fields are not returned by any of the
        ''' lookup functions here; they are reached only through the fields themselves.
        ''' </summary>
        Public RMAX As Double = 0
        Public RMIN As Double = 0
        Public Dxmin_WALL As Double = 0
        Public Dxmax_WALL As Double = 0
        Public Dymin_WALL As Double = 0
        Public Dymax_WALL As Double = 0

        ''' <summary>
        ''' Zeroes every extreme so a reused instance carries nothing from an earlier run; because
        ''' the min fields go back to 0 rather than a large number, the reset state reads the same
        ''' as a run whose extremes were all zero.
        ''' </summary>
        Public Sub Reset()
            Dxmin = 0
            Dxmax = 0
            Dymin = 0
            Dymax = 0
            Dzmin = 0
            Dzmax = 0
            M11max = 0
            M11min = 0
            M22max = 0
            M22min = 0
            N11max = 0
            N22max = 0

            Dxmin_WALL = 0
            Dxmax_WALL = 0
            Dymin_WALL = 0
            Dymax_WALL = 0

            RMAX = 0
            RMIN = 0
        End Sub
        ''' <summary>
        ''' Has no As clause, so the result is Object: the Double field for codes 6 to 8, a null
        ''' reference for the other codes 0 to 14, and a boxed Integer 0 for anything else. For
        ''' example, code 7 returns Dymax, code 3 returns Nothing and code 20 returns 0; a caller
        ''' converting with CDbl gets 0 in both of the last two cases.
        ''' </summary>
        Public Function getmaxSoilValue(ByRef soilFEMresults As Integer)
            Select Case soilFEMresults
                Case 0
                    Return Nothing
                Case 1
                    Return Nothing
                Case 2
                    Return Nothing
                Case 3
                    Return Nothing
                Case 4
                    Return Nothing
                Case 5
                    Return Nothing
                Case 6
                    Return Dxmax
                Case 7
                    Return Dymax
                Case 8
                    Return Dzmax
                Case 9
                    Return Nothing
                Case 10
                    Return Nothing
                Case 11
                    Return Nothing
                Case 12
                    Return Nothing
                Case 13
                    Return Nothing
                Case 14
                    Return Nothing
                Case Else
                    Return 0
            End Select
        End Function
        ''' <summary>
        ''' Mirrors getmaxSoilValue over the same codes but returns the min fields: 6 gives Dxmin, 7
        ''' Dymin and 8 Dzmin.
        ''' </summary>
        Public Function getminSoilValue(ByRef soilFEMresults As Integer)
            Select Case soilFEMresults
                Case 0
                    Return Nothing
                Case 1
                    Return Nothing
                Case 2
                    Return Nothing
                Case 3
                    Return Nothing
                Case 4
                    Return Nothing
                Case 5
                    Return Nothing
                Case 6
                    Return Dxmin
                Case 7
                    Return Dymin
                Case 8
                    Return Dzmin
                Case 9
                    Return Nothing
                Case 10
                    Return Nothing
                Case 11
                    Return Nothing
                Case 12
                    Return Nothing
                Case 13
                    Return Nothing
                Case 14
                    Return Nothing
                Case Else
                    Return 0
            End Select
        End Function
        ''' <summary>
        ''' Shell codes are numbered differently from soil codes: 3 and 4 return M11min and M22min,
        ''' the displacements sit at 8 to 10 instead of 6 to 8, and the listed range ends at 13, so
        ''' code 14 returns 0 here but Nothing in the soil lookups.
        ''' </summary>
        Public Function getminValueShell(ByRef FEMresults As Integer)
            Select Case FEMresults
                Case 0
                    Return Nothing
                Case 1
                    Return Nothing
                Case 2
                    Return Nothing
                Case 3
                    Return M11min
                Case 4
                    Return M22min
                Case 5
                    Return Nothing
                Case 6
                    Return Nothing
                Case 7
                    Return Nothing
                Case 8
                    Return Dxmin
                Case 9
                    Return Dymin
                Case 10
                    Return Dzmin
                Case 11
                    Return Nothing
                Case 12
                    Return Nothing
                Case 13
                    Return Nothing
                Case Else
                    Return 0
            End Select
        End Function
        ''' <summary>
        ''' Max counterpart of getminValueShell with the same code table, so a min/max pair read
        ''' with one code always refers to the same component.
        ''' </summary>
        Public Function getmaxValueShell(ByRef FEMresults As Integer)

            Select Case FEMresults
                Case 0
                    Return Nothing
                Case 1
                    Return Nothing
                Case 2
                    Return Nothing
                Case 3
                    Return M11max
                Case 4
                    Return M22max
                Case 5
                    Return Nothing
                Case 6
                    Return Nothing
                Case 7
                    Return Nothing
                Case 8
                    Return Dxmax
                Case 9
                    Return Dymax

                Case 10
                    Return Dzmax
                Case 11
                    Return Nothing
                Case 12
                    Return Nothing
                Case 13
                    Return Nothing
                Case Else
                    Return 0
            End Select

        End Function
    End Class
End Module
End Namespace
