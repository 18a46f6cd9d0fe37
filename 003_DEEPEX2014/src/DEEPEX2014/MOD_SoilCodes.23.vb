' Turns a list of soil code sets into one delimited text block: a count line, then for each set a
' name line, then the lines of factor values for each of its entries. The version number MyVER
' decides which field groups are written, so a reader must apply the same version thresholds in
' the same order to parse the text back.
Imports System.Xml.XPath

Namespace DEEPEX2014
Partial Module MOD_SoilCodes
    ''' <summary>
    ''' Fields are joined with DIVS and each record line ends in vbCrLf.
    ''' </summary>
    Public Function SoilCodesToString(ByRef U As List(Of General_SoilCode), DIVS As String, ByRef MyVER As Double) As String
        Dim ff As String
        Dim i As Integer, K As Integer, Lim As Integer, Lim2 As Integer

        ' The header holds Count - 1, the upper index, not the count itself, so an empty list
        ' writes -1 and no sets.
        Lim = U.Count - 1
        ff = ff & Lim & vbCrLf
        For i = 0 To Lim
            Lim2 = U(i).S.Count - 1
            ' Each set's line also holds its entries' upper index, so a set with 3 entries writes
            ' 2.
            ff = ff & U(i).Name & DIVS & Lim2 & vbCrLf
            For K = 0 To Lim2
                ff = ff & U(i).S(K).Name & DIVS & U(i).S(K).F_ANCH_P & DIVS & U(i).S(K).F_ANCH_T & DIVS & U(i).S(K).F_C & DIVS
                ff = ff & U(i).S(K).F_EQ & DIVS & U(i).S(K).F_Fr & DIVS & U(i).S(K).F_LP & DIVS & U(i).S(K).F_LV & DIVS
                ' Before 8.0785 the Su and Wall factors close the first record line; from that
                ' version on, three more factors sit between them.
                If MyVER < 8.0785 Then
                    ff = ff & U(i).S(K).F_Su & DIVS & U(i).S(K).F_Wall & vbCrLf
                Else
                    ff = ff & U(i).S(K).F_Su & DIVS & U(i).S(K).F_gDSTAB & DIVS & U(i).S(K).F_gSTAB & DIVS & U(i).S(K).F_RES & DIVS & U(i).S(K).F_Wall & vbCrLf
                End If
                ' Each threshold that MyVER reaches appends its own line in this order, so MyVER
                ' 8.12 writes the base line plus the 8.103, 8.108, 8.116 and 8.12 lines.
                If MyVER >= 8.103 Then
                    ff = ff & U(i).S(K).F_DriveEarth & DIVS & U(i).S(K).F_HYDgDST & DIVS & U(i).S(K).F_HYDgSTAB & DIVS & U(i).S(K).F_WaterDR & DIVS & U(i).S(K).F_WaterRES & vbCrLf
                End If
                If MyVER >= 8.108 Then
                    ff = ff & U(i).S(K).F_LPfavor & DIVS & U(i).S(K).F_LVfavor & vbCrLf
                End If
                If MyVER >= 8.116 Then
                    ff = ff & U(i).S(K).UseWallFS & vbCrLf
                End If
                If MyVER >= 8.12 Then
                    ff = ff & U(i).S(K).AllowFSgeoUSER & vbCrLf
                End If
                If MyVER >= 8.125 Then
                    ff = ff & U(i).S(K).IsService & vbCrLf
                End If
                If MyVER >= 8.134 Then
                    ff = ff & U(i).S(K).F_Qskin & vbCrLf
                End If
                If MyVER >= 8.15 Then
                    ff = ff & U(i).S(K).F_Bearing & DIVS & U(i).S(K).F_Sliding & DIVS & U(i).S(K).F_Slope & vbCrLf
                End If
                If MyVER >= 8.18 Then
                    ff = ff & U(i).S(K).F_QskinNails & vbCrLf
                End If
                If MyVER >= 8.182 Then
                    ff = ff & U(i).S(K).F_PL & DIVS & U(i).S(K).F_EksB & DIVS & U(i).S(K).F_FrNailM & DIVS
                    ff = ff & U(i).S(K).F_CnailM & DIVS & U(i).S(K).F_SuNailM & vbCrLf
                End If
                If MyVER >= 8.189 Then
                    ff = ff & U(i).S(K).UseFS_STR_Nails & DIVS & U(i).S(K).FS_STR_NAILS & vbCrLf
                End If
                If MyVER >= 8.19 Then
                    ff = ff & U(i).S(K).UseCustomFS_DriveActive & DIVS & U(i).S(K).UseCustomFS_DriveAtRest & DIVS & U(i).S(K).FS_DriveActive & DIVS & U(i).S(K).FS_DriveAtRest & vbCrLf
                End If
                If MyVER >= 9.042 Then
                    'fs_str_nails facing anchors string 9.042
                    ff = ff & U(i).S(K).DivideRatEnd & DIVS & U(i).S(K).UseFS_STR_SoinNailFacing & DIVS & U(i).S(K).FS_STR_SoilNailFacing & DIVS & U(i).S(K).FS_STR_SoilNailFacingPermanent & DIVS & U(i).S(K).UseSoilReinf_FS & DIVS & U(i).S(K).FS_SteelStrip_Static & DIVS & U(i).S(K).FS_SteelStrip_Eq & DIVS & U(i).S(K).FS_SteelGrid_Static & DIVS & U(i).S(K).FS_SteelGrid_Eq & DIVS & U(i).S(K).FS_Geosynthetics_Static & DIVS & U(i).S(K).FS_Geosynthetics_Eq & vbCrLf
                End If
                ' This value ends with DIVS rather than vbCrLf, so at 12.6 and above it shares one
                ' line with the 9.044 field below.
                If MyVER >= 12.6 Then
                    ff = ff & U(i).S(K).DoNotUseNetWaterMethod & DIVS
                End If
                If MyVER >= 9.044 Then
                    ff = ff & U(i).S(K).UseGlobalMultiplierInParatie & vbCrLf
                End If

            Next
        Next
        ' The result is the whole accumulated text.
        SoilCodesToString = ff
    End Function

End Module
End Namespace
