' Slope lengths of the TAW 2002 / Rock Manual wave run-up method for a bermed slope: the equivalent
' slope (Eq. 5.15) is taken over the length between SWL - 1.5 Hm0 and SWL + Ru2%, less the berm, and
' the berm factor (Eq. 5.16-5.17) over the length between the level - Hm0 and + Hm0.
Namespace DEEPEX2014
Partial Module MOD_WavePressures
    Partial Public Class WaveAnalysisSettings
        ' Horizontal distance on the sea-side surface between the levels Zlow and Zhigh. Waves from
        ' the left meet the left surface from its first point, from the right from its last.
        Private Shared Function SurfaceLengthBetweenLevels(ByRef Surf() As Dpoint, ByVal Zlow As Double, ByVal Zhigh As Double, ByVal MyWaveSide As Integer) As Double
            If Surf Is Nothing OrElse Surf.Length < 2 Then Return 0.0
            Dim X1, X2 As Double
            If MyWaveSide < 0 Then
                X1 = MOD_WavePressures.FindIntersectionFromLeft(Surf, Zlow)
                X2 = MOD_WavePressures.FindIntersectionFromLeft(Surf, Zhigh)
            Else
                X1 = MOD_WavePressures.FindIntersectionFromRight(Surf, Zlow)
                X2 = MOD_WavePressures.FindIntersectionFromRight(Surf, Zhigh)
            End If
            Return Math.Abs(X2 - X1)
        End Function

        ''' <summary>
        ''' L slope (TAW): horizontal length of the slope between SWL - 1.5 Hm0 and SWL + Ru (the
        ''' run-up of the current iteration), berm included.
        ''' </summary>
        Public Shared Function ComputeLslope_TAW(ByRef Surf() As Dpoint, ByVal Zwater As Double, ByVal Hmo As Double, ByVal Ru As Double, ByVal Bberm As Double,
                                                 ByVal MyWaveSide As Integer, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim L As Double = SurfaceLengthBetweenLevels(Surf, Zwater - 1.5 * Hmo, Zwater + Ru, MyWaveSide)
            If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("L", "slope", Math.Round(L, 3), MyI.UnitL & " between SWL - 1.5 Hmo and SWL + Ru (berm B = " & Math.Round(Bberm, 3) & " " & MyI.UnitL & " included)")
            Return L
        End Function

        ''' <summary>
        ''' L berm (TAW): horizontal length of the slope between the level - Hm0 and + Hm0, the level
        ''' being the still water level.
        ''' </summary>
        Public Shared Function ComputeLberm_TAW(ByRef Surf() As Dpoint, ByVal Zwater As Double, ByVal Hmo As Double, ByVal MyWaveSide As Integer,
                                                ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim L As Double = SurfaceLengthBetweenLevels(Surf, Zwater - Hmo, Zwater + Hmo, MyWaveSide)
            If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("L", "berm", Math.Round(L, 3), MyI.UnitL & " between SWL - Hmo and SWL + Hmo")
            Return L
        End Function

        ''' <summary>
        ''' Equivalent slope of a bermed slope (TAW, Rock Manual Eq. 5.15):
        ''' tan(alpha) = (1.5 Hm0 + Ru) / (L slope - B), the length floored at 0.001.
        ''' </summary>
        Public Shared Function WaveRunUp_EquivalentTanAlpha(ByVal Hmo As Double, ByVal Ru As Double, ByVal Lslope As Double, ByVal Bberm As Double, ByRef MyXML As MyXML_Result) As Double
            Dim Lnet As Double = Math.Max(Lslope - Math.Max(Bberm, 0.0), 0.001)
            Dim tanA As Double = (1.5 * Hmo + Ru) / Lnet
            If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("tan " & GREEK_ALPHA, "eq", "(1.5 Hmo + Ru) / (L.slope - B) = " & Math.Round(tanA, 3), "")
            Return tanA
        End Function
    End Class
End Module
End Namespace
