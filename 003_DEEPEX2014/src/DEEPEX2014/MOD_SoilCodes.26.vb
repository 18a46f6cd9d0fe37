' Builds a two-column table of the load and resistance factors of one soil-code case, with labels
' in column 0 and values in column 1, in Italian or English. The routine first counts the rows
' that the enabled options will produce and resizes the caller's array to exactly that size. It
' then fills the rows top-down with one running index, so each sizing condition must stay paired
' with the fill condition for the same row. Optional header, consequence-factor, overstress and
' active-earth rows come first, the language block follows, and snow and crane rows close the
' table.
Namespace DEEPEX2014
Partial Module MOD_SoilCodes


    ''' <summary>
    ''' s is ByRef because ReDim replaces the caller's array with a new one. SC, the flag arguments
    ''' and MyConsequenceFactor are only read here.
    ''' </summary>
    Public Sub GenerateSoilCodeCaseTableVertical_AASHTODES(ByRef s As String(,), ByRef SC As SoilCodeCase, IncludeHeaderB As Boolean,
                                              CodeNameS As String, ByRef IncludeNailsB As Boolean, ByRef ShowNailSkinB As Boolean, ByRef ShowNailSkinTestB As Boolean, ByRef IncludeGravB As Boolean, ByRef ForceKaFactorBelowEXC As Boolean, IncludeMSE As Boolean,
                                                                 Optional MyConsequenceFactor As ConsequenceFactor = Nothing)

        ' Starting at -1 lets every row be written as "i += 1" followed by the assignments, so the
        ' first row lands at index 0.
        Dim i As Integer = -1

        ' 16 is the upper bound for the 17 rows that every case writes, from the seismic
        ' multiplier through the wall STR row. ReDim bounds are inclusive, so a bound of n gives n
        ' + 1 rows.
        Dim NumberOfLines As Integer = 16


        ' This counts the anchor skin-friction row, which is written only when user geotechnical
        ' FS is not allowed.
        If Not SC.AllowFSgeoUSER Then NumberOfLines += 1

        ' With nails the four mass rows (PL, friction, cohesion, Su) are always added, and each
        ' skin row only when its own flag is set.
        If Not IncludeNailsB Then
        Else
            NumberOfLines += 4
            If ShowNailSkinB Then NumberOfLines += 1
            If ShowNailSkinTestB Then NumberOfLines += 1
        End If

        If MyConsequenceFactor IsNot Nothing Then NumberOfLines += 1


        If IncludeGravB Then NumberOfLines += 1 'CS
        ' A factor of exactly 1 or one that is not positive adds no row. For example, a ValMax of
        ' 1.5 adds a row, while 1.0 or 0 adds none. These tests must match the ones at the end of
        ' the routine.
        If (SC.FS_SNOW.ValMax <> 1.0# And SC.FS_SNOW.ValMax > 0) Then NumberOfLines += 1
        If (SC.FS_CRANE_DL.ValMax <> 1.0# And SC.FS_CRANE_DL.ValMax > 0.0#) Then NumberOfLines += 1
        If (SC.FS_CRANE_LL.ValMax <> 1.0# And SC.FS_CRANE_LL.ValMax > 0.0#) Then NumberOfLines += 1

        ' Flood adds two rows, one coastal and one noncoastal.
        If SC.HasFloodFactor Then NumberOfLines += 2

        If SC.UseCustomFS_DriveActive Then
            If SC.UseActiveFactorBelowExcavation Or ForceKaFactorBelowEXC Then NumberOfLines += 1
        End If

        If SC.HasOverstress Then NumberOfLines += 1

        If IncludeMSE Then NumberOfLines += 1


        ' A header adds three more rows: code, case and parameter. When the count is exact, i ends
        ' on the array's upper bound. A row written without a matching count throws
        ' IndexOutOfRangeException, and a counted row that is never written stays Nothing.
        If Not IncludeHeaderB Then
            ReDim s(1, NumberOfLines)
        Else
            ReDim s(1, NumberOfLines + 3)
        End If

        If Not IncludeHeaderB Then
        Else
            If LangNumber = 1 Then

                i += 1 : s(0, i) = "Codice" : s(1, i) = CodeNameS
                i += 1 : s(0, i) = "Caso" : s(1, i) = SC.Name
                i += 1 : s(0, i) = "Parametro" : s(1, i) = "FS"
            Else ''English
                i += 1 : s(0, i) = "Code" : s(1, i) = CodeNameS
                i += 1 : s(0, i) = "Case" : s(1, i) = SC.Name
                i += 1 : s(0, i) = "Parameter" : s(1, i) = "Safety Factor"
            End If
        End If

        If MyConsequenceFactor IsNot Nothing Then
            ' The phi factor is rounded to three decimals and shown after the consequence factor's
            ' name.
            i += 1 : s(0, i) = "Consequence Factor" : s(1, i) = MyConsequenceFactor.Name & " " & GREEK_PHI & "=" & Math.Round(MyConsequenceFactor.PhiFactor, 3)
        End If

        If SC.HasOverstress Then
            ' The overstress is shown as a percentage with one decimal, so an Overstress of 0.25
            ' is shown as "25 %".
            i += 1 : s(0, i) = "Overstress" : s(1, i) = Math.Round(SC.Overstress * 100, 1) & " %"
        End If

        If SC.UseCustomFS_DriveActive Then
            If SC.UseActiveFactorBelowExcavation Or ForceKaFactorBelowEXC Then
                i += 1 : s(0, i) = "Ka Below exc." : s(1, i) = SC.FS_DriveActive
            End If
        End If

        ' LangNumber equal to 1 selects the Italian labels, and any other value selects English.
        ' Both branches write the same rows in the same order, so the row count holds in either
        ' language.
        If LangNumber = 1 Then
            i += 1 : s(0, i) = "Moltiplicatore sismico" : s(1, i) = SC.F_EQ
            i += 1 : s(0, i) = "Carichi variabili" : s(1, i) = SC.F_LV
            i += 1 : s(0, i) = "Carichi permanenti" : s(1, i) = SC.F_LP
            i += 1 : s(0, i) = "Tiranti temporanei" : s(1, i) = SC.F_ANCH_T
            i += 1 : s(0, i) = "Tiranti permanenti" : s(1, i) = SC.F_ANCH_P
            i += 1 : s(0, i) = "tan(angolo d'attrito)" : s(1, i) = SC.F_Fr
            i += 1 : s(0, i) = "Coesione c'" : s(1, i) = SC.F_C
            i += 1 : s(0, i) = "Non drenata Su" : s(1, i) = SC.F_Su
            i += 1 : s(0, i) = "Terreno sfavorevole" : s(1, i) = SC.F_DriveEarth
            If SC.UseCustomFS_DriveActive Then
                ' No new row is started here. The F_kA and F_Ko notes, and then " (STR)", are
                ' appended to the unfavorable-earth value, and only when they differ from it.
                If SC.FS_DriveActive <> SC.F_DriveEarth Then s(1, i) += ", F_kA= " & SC.FS_DriveActive
            End If
            If SC.UseCustomFS_DriveActive Then If SC.FS_DriveAtRest <> SC.F_DriveEarth Then s(1, i) += ", F_Ko= " & SC.FS_DriveAtRest
            If SC.UseGlobalMultiplierInParatie Then s(1, i) += " (STR)"
            i += 1 : s(0, i) = "Terreno favorevole" : s(1, i) = SC.F_RES
            ' The " (GEO)" tag goes on the favorable-earth row and needs both the global
            ' multiplier and DivideRatEnd to be set.
            If SC.UseGlobalMultiplierInParatie And SC.DivideRatEnd = True Then s(1, i) += " (GEO)"
            i += 1 : s(0, i) = "Acqua sfavorevole" : s(1, i) = SC.F_WaterDR
            i += 1 : s(0, i) = "Acqua favorevole" : s(1, i) = SC.F_WaterRES

            If SC.HasFloodFactor = True Then

                i += 1 : s(0, i) = "Flood coastal γ.FaC" : s(1, i) = ReportAashtoLFstring(SC.FS_FLOOD_COASTAL)
                i += 1 : s(0, i) = "Flood noncoastal γ.FaNC" : s(1, i) = ReportAashtoLFstring(SC.FS_FLOOD_NONCOASTAL)
            End If


            i += 1 : s(0, i) = "HYD sfavorevole" : s(1, i) = SC.F_HYDgDST
            i += 1 : s(0, i) = "HYD favorevole" : s(1, i) = SC.F_HYDgSTAB
            i += 1 : s(0, i) = "UPL sfavorevole" : s(1, i) = SC.F_gDSTAB
            i += 1 : s(0, i) = "UPL favorevole" : s(1, i) = SC.F_gSTAB
            ' In a single-line If, every colon-separated statement is conditional, so the index
            ' increment and both cells are all skipped when the flag is off. The bearing factor is
            ' shown as its reciprocal, so an F_Bearing of 1.25 is shown as 0.8.
            If IncludeGravB Then i += 1 : s(0, i) = "Bearing " & mod_Math.GREEK_PHI & ".bear" : s(1, i) = Math.Round(1 / SC.F_Bearing, 3)
            If IncludeMSE Then i += 1 : s(0, i) = "Bearing " & mod_Math.GREEK_PHI & ".bear.MSE" : s(1, i) = Math.Round(1 / SC.F_BearingMSE, 3)
            ' With UseWallFS off, the value cell holds the word "Servizio" in place of a factor.
            i += 1 : s(0, i) = "FS paratia STR" : If SC.UseWallFS Then s(1, i) = SC.F_Wall Else s(1, i) = "Servizio"
            If Not SC.AllowFSgeoUSER Then
                ' In Italian the anchor factor is shown as a multiplier of the anchor resistance,
                ' while the English branch shows its reciprocal as a divisor.
                i += 1 : s(0, i) = "FS tiranti" : s(1, i) = SC.F_Qskin & "x R_tirante"
            End If
            If IncludeNailsB Then
                If ShowNailSkinB Then
                    i += 1 : s(0, i) = "Nails qS" : s(1, i) = SC.F_QskinNails
                End If
                If ShowNailSkinTestB Then
                    i += 1 : s(0, i) = "Nails qS(Tests)" : s(1, i) = SC.F_QskinNailsTests
                End If
                i += 1 : s(0, i) = "Pressiometro PL" : s(1, i) = SC.F_PL
                i += 1 : s(0, i) = "tan(ang.attrito) ter. rinforzato" : s(1, i) = SC.F_FrNailM
                i += 1 : s(0, i) = "Coesione c' (ter. rinforzato)" : s(1, i) = SC.F_CnailM
                i += 1 : s(0, i) = "Non drenata Su (ter. rinforzato)" : s(1, i) = SC.F_SuNailM
            End If
        Else ''English

            i += 1 : s(0, i) = "Seismic multiplier EQ" : s(1, i) = SC.F_EQ
            i += 1 : s(0, i) = "Variable loads γ.LL" : s(1, i) = SC.F_LV
            i += 1 : s(0, i) = "Permanent loads γp.DL" : s(1, i) = SC.F_LP
            i += 1 : s(0, i) = "Temporary anchors" : s(1, i) = SC.F_ANCH_T
            i += 1 : s(0, i) = "Permanent anchors" : s(1, i) = SC.F_ANCH_P
            i += 1 : s(0, i) = "tan(friction angle)" : s(1, i) = SC.F_Fr
            i += 1 : s(0, i) = "Eff. cohesion c'" : s(1, i) = SC.F_C
            i += 1 : s(0, i) = "Shear strength Su" : s(1, i) = SC.F_Su
            i += 1 : s(0, i) = "Earth unfavorable γp.EH" : s(1, i) = SC.F_DriveEarth
            If SC.UseCustomFS_DriveActive Then
                If SC.FS_DriveActive <> SC.F_DriveEarth Then s(1, i) += ", F_kA= " & SC.FS_DriveActive
            End If
            If SC.UseCustomFS_DriveActive Then If SC.FS_DriveAtRest <> SC.F_DriveEarth Then s(1, i) += ", F_Ko= " & SC.FS_DriveAtRest
            If SC.UseGlobalMultiplierInParatie Then s(1, i) += " (STR)"
            ' In English the favorable factors are shown as reciprocals with the Chr(216) symbol.
            ' An F_RES of 1.25 gives 0.8, rounded here to two decimals where the other reciprocals
            ' use three.
            i += 1 : s(0, i) = "Earth favorable " & Chr(216) & "p.EH" : s(1, i) = Math.Round(1 / SC.F_RES, 2)
            If SC.UseGlobalMultiplierInParatie And SC.DivideRatEnd = True Then s(1, i) += " (GEO)"

            i += 1 : s(0, i) = "Water unfavorable γ.WA" : s(1, i) = SC.F_WaterDR
            i += 1 : s(0, i) = "Water favorable" & Chr(216) & ".WA" : s(1, i) = Math.Round(1 / SC.F_WaterRES, 3)
            If SC.HasFloodFactor = True Then
                i += 1 : s(0, i) = "Flood coastal γ.FaC" : s(1, i) = ReportAashtoLFstring(SC.FS_FLOOD_COASTAL)
                i += 1 : s(0, i) = "Flood noncoastal γ.FaNC" : s(1, i) = ReportAashtoLFstring(SC.FS_FLOOD_NONCOASTAL)
            End If


            i += 1 : s(0, i) = "HYDraulic unfavorable γ.HYD" : s(1, i) = SC.F_HYDgDST
            i += 1 : s(0, i) = "HYDraulic favorable" & Chr(216) & ".HYD" : s(1, i) = Math.Round(1 / SC.F_HYDgSTAB, 3)
            i += 1 : s(0, i) = "UPLift unfavorable γ.UP" : s(1, i) = SC.F_gDSTAB
            i += 1 : s(0, i) = "UPLift favorable " & Chr(216) & ".UP" : s(1, i) = Math.Round(1 / SC.F_gSTAB, 3)
            If IncludeGravB Then i += 1 : s(0, i) = "Bearing " & mod_Math.GREEK_PHI & ".bear" : s(1, i) = Math.Round(1 / SC.F_Bearing, 3)
            If IncludeMSE Then i += 1 : s(0, i) = "Bearing " & mod_Math.GREEK_PHI & ".bear.MSE" : s(1, i) = Math.Round(1 / SC.F_BearingMSE, 3)
            i += 1 : s(0, i) = "Used FS wall STR" : If SC.UseWallFS Then s(1, i) = SC.F_Wall Else s(1, i) = "Service"
            If Not SC.AllowFSgeoUSER Then
                ' An F_Qskin of 1.2 is shown as "0.833/ R_anchor".
                i += 1 : s(0, i) = "Qskin anchors " & Chr(216) & ".q" : s(1, i) = Math.Round(1 / SC.F_Qskin, 3) & "/ R_anchor"
            End If

            If IncludeNailsB Then
                If ShowNailSkinB Then
                    ' The nail skin rows also show reciprocals, unlike the Italian branch, which
                    ' shows F_QskinNails directly.
                    i += 1 : s(0, i) = "Nails qS" & Chr(216) & ".qNails" : s(1, i) = Math.Round(1 / SC.F_QskinNails, 3)
                End If
                If ShowNailSkinTestB Then
                    i += 1 : s(0, i) = "Nails qS(Tests) " & Chr(216) & ".qNails" : s(1, i) = Math.Round(1 / SC.F_QskinNailsTests, 3)
                End If
                i += 1 : s(0, i) = "Pressuremeter PL" : s(1, i) = SC.F_PL
                i += 1 : s(0, i) = "tan(friction angle) nail mass" : s(1, i) = SC.F_FrNailM
                i += 1 : s(0, i) = "Cohesion c' (nail mass)" : s(1, i) = SC.F_CnailM
                i += 1 : s(0, i) = "Undrained Su (nail mass)" : s(1, i) = SC.F_SuNailM
            End If


        End If


        ' The snow and crane rows are written after either language block with English labels
        ' only. Their values are the raw ValMax rounded to three decimals, not reciprocals.
        If (SC.FS_SNOW.ValMax <> 1.0# And SC.FS_SNOW.ValMax > 0) Then
            i += 1 : s(0, i) = "Snow " & Chr(216) & ".SN" : s(1, i) = Math.Round(SC.FS_SNOW.ValMax, 3)
        End If
        If (SC.FS_CRANE_DL.ValMax <> 1.0# And SC.FS_CRANE_DL.ValMax > 0) Then
            i += 1 : s(0, i) = "Crane " & Chr(216) & ".C.DL" : s(1, i) = Math.Round(SC.FS_CRANE_DL.ValMax, 3)
        End If
        If (SC.FS_CRANE_LL.ValMax <> 1.0# And SC.FS_CRANE_LL.ValMax > 0) Then
            i += 1 : s(0, i) = "Crane " & Chr(216) & ".C(DL+LL)" : s(1, i) = Math.Round(SC.FS_CRANE_LL.ValMax, 3)
        End If
    End Sub

End Module
End Namespace
