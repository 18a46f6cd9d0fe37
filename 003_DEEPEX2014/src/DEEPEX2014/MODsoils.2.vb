' Serializes one Soil record as text by appending to the caller's string e rather than replacing
' it. Each group of values ends with vbCrLf, and values within a group are separated by DIVS, so a
' reader must split on both and read the groups in this exact order. Many groups are written only
' when MyVER reaches the threshold in front of them, so the layout changes with MyVER. A reader
' must apply the same thresholds to stay aligned.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic.Strings

Namespace DEEPEX2014
    Partial Module MODsoils
        ''' <summary>
        ''' S is passed ByRef, so replacing a blank Name or Description below also changes the
        ''' caller's Soil.
        ''' </summary>
        Public Sub SoilToString(ByRef e As String, ByRef S As Soil, ByRef DIVS As String, ByRef MyVER As Double)
            Dim ISR As Boolean
            Dim IsY As Boolean
            ' Nothing here clears IsC, so the fourth flag on the flags line is always True.
            Dim IsC As Boolean = True
            Dim IsZ As Boolean
            ' SoilType 1, 2 and 5 set ISR, IsZ and IsY. Any other value leaves all three False.
            If S.SoilType = 1 Then ISR = True
            If S.SoilType = 2 Then IsZ = True
            If S.SoilType = 5 Then IsY = True

            ' A single space keeps the Name and Description lines from being empty.
            If S.Name = "" Then S.Name = " "
            If S.Description = "" Then S.Description = " "
            e = e & S.Name & vbCrLf
            ' Before 8.136 there is no description line, so the color value follows the name
            ' directly.
            If MyVER >= 8.136 Then e = e & S.Description & vbCrLf
            ' Both are products. For example, E = 20000 and rEur = 3 give E2 = 60000, which goes
            ' in the third slot of the line at 32. F2 leads the line at 37.
            Dim E2 As Double = S.E * S.rEur
            Dim F2 As Double = S.f * S.rKur

            e = e & S.Color.ToArgb & vbCrLf
            e = e & S.UseInVariation & vbCrLf
            e = e & ISR & DIVS & IsY & DIVS & IsC & DIVS & IsZ & vbCrLf
            e = e & S.IsDrained & DIVS & S.IsUndrained & DIVS & S.Model & vbCrLf
            e = e & S.c & DIVS & S.FR & DIVS & S.gd & DIVS & S.gt & DIVS & S.Kx & DIVS & S.Kz & vbCrLf
            e = e & S.Cc & DIVS & S.Ch & DIVS & S.Cr & DIVS & S.Cv & DIVS & S.e0 & vbCrLf
            e = e & S.E & DIVS & S.Eoed & DIVS & E2 & DIVS & S.m & DIVS & S.v & DIVS & S.vur & DIVS & S.yAngle & vbCrLf
            e = e & S.e50 & DIVS & S.f & DIVS & S.kReese & vbCrLf
            If MyVER >= 6.01 Then e = e & S.IsUndrained & DIVS & S.IsDrained & DIVS & S.SpringType & vbCrLf
            If MyVER >= 6.01 Then e = e & S.Coefh & DIVS & S.Coefv & vbCrLf
            If MyVER >= 6.01 Then e = e & S.KaCV & DIVS & S.KaP & DIVS & S.KoNC & DIVS & S.KpCV & DIVS & S.KpP & vbCrLf
            If MyVER >= 6.01 Then e = e & F2 & DIVS & S.Kwu & DIVS & S.Pa & DIVS & S.Pref & vbCrLf
            If MyVER >= 6.1 Then e = e & S.Su & vbCrLf
            If MyVER >= 6.13 Then e = e & S.nSPT & DIVS & S.qC & DIVS & S.qS & DIVS & S.qNK & vbCrLf
            If MyVER >= 7.05 Then e = e & S.MinSh & vbCrLf
            ' This test is strictly greater than, so MyVER 7.07 skips the block and 7.08 writes
            ' it.
            If MyVER > 7.07 Then
                e = e & S.Use_Percentages & vbCrLf
                e = e & S.STD_c & DIVS & S.STD_E & DIVS & S.STD_Fr & DIVS & S.STD_K & DIVS & S.STD_mE & DIVS & S.STD_Rur & DIVS & S.STD_Su & vbCrLf
                e = e & S.VAR_C & DIVS & S.VAR_E & DIVS & S.VAR_FR & DIVS & S.VAR_K & DIVS & S.VAR_mE & DIVS & S.VAR_Rur & DIVS & S.VAR_Su & vbCrLf
            End If
            If MyVER >= 7.09 Then e = e & S.MinK & vbCrLf
            If MyVER >= 8.061 Then e = e & S.Eu & vbCrLf
            If MyVER >= 8.082 Then e = e & S.Bond & vbCrLf
            If MyVER >= 8.089 Then e = e & S.UseParatieResistance & vbCrLf
            If MyVER >= 8.092 Then
                e = e & S.nHammer & DIVS & S.qC & DIVS & S.qS & DIVS & S.qNK & DIVS & S.OCR & DIVS
                e = e & S.DR & DIVS & S.D50 & DIVS & S.FRcv & DIVS & S.FRpeak & DIVS & S.N60 & DIVS & S.SVeff & DIVS & S.SVtot & DIVS & S.PIindex & vbCrLf
            End If
            If MyVER >= 8.095 Then e = e & S.PL & vbCrLf
            If MyVER >= 8.153 Then e = e & S.nOCR & vbCrLf
            If MyVER >= 8.158 Then e = e & S.Ks_Nails & vbCrLf
            If MyVER >= 8.169 Then e = e & S.SimpleClayType & vbCrLf
            If MyVER >= 8.18 Then e = e & S.BondNails & vbCrLf
            ' These nine values share a single line. Only the last one ends with vbCrLf.
            If MyVER >= 9.02 Then
                e = e & S.D10 & DIVS
                e = e & S.D30 & DIVS
                e = e & S.D60 & DIVS
                e = e & S.Cu & DIVS
                e = e & S.Ccc & DIVS
                e = e & S.eVoid & DIVS
                e = e & S.gSolids & DIVS
                e = e & S.LLlimit & DIVS
                e = e & S.PLlimit & vbCrLf
            End If
            If MyVER >= 10.007 Then e = e & S.BondConcreteWalls & vbCrLf

            If MyVER >= 11.03 Then e = e & S.pPRES_DRY & DIVS & S.pPRES_WET & vbCrLf
            ' From 11.08 the raw ratios follow as well, in addition to the products E2 and F2
            ' written earlier.
            If MyVER >= 11.08 Then e = e & S.rEur & DIVS & S.rKur & vbCrLf
            If MyVER >= 11.18 Then e = e & S.UseClaySVEslope & DIVS & S.fClaySVEslope & DIVS & S.SuStart & vbCrLf
            If MyVER >= 12.28 Then e = e & S.Go & DIVS & S.g70 & vbCrLf
            If MyVER >= 12.53 Then e = e & S.FRu & vbCrLf
            If MyVER >= 12.75 Then e = e & S.SoilType & vbCrLf
            ' Each of these fifteen values gets its own line.
            If MyVER >= 18.04 Then
                e = e & S.qBearingULT & vbCrLf
                e = e & S.PYmodel & vbCrLf
                e = e & S.PercentFines & vbCrLf
                e = e & S.WellGradedPercent & vbCrLf
                e = e & S.RatioErock_Side & vbCrLf
                e = e & S.RockQu & vbCrLf
                e = e & S.RQD & vbCrLf
                e = e & S.Rock_JointsOpen & vbCrLf
                e = e & S.UseStrainSoftening & vbCrLf
                e = e & S.RatioResidualReduce & vbCrLf
                e = e & S.ePeak & vbCrLf
                e = e & S.eResidual & vbCrLf
                e = e & S.eRF & vbCrLf
                e = e & S.rF & vbCrLf
                e = e & S.Krm & vbCrLf
            End If
            If MyVER >= 19.28 Then e = e & S.SandCharacter & vbCrLf
            If MyVER >= 19.29 Then e = e & S.KnownSoilType & vbCrLf

        End Sub


    End Module
End Namespace
