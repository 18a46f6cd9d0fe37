' Fills a two-column string table describing one SoilCodeCase's partial safety factors, with
' labels in column 0 and formatted values in column 1, for vertical display. The single procedure
' first counts the rows that its options will produce, resizes the caller's array to fit, and then
' writes rows in a fixed order. Each row advances a shared cursor `i` by one. The row count and
' the row writes must be kept in step: every `Count +=` matches one conditional row further down,
' and labels come in Italian when LangNumber is 1 and in English otherwise.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_SoilCodes

#Region "Global variables"

#End Region '#Region "Global variables

#Region "Procedures"

    ''' <summary>
    ''' `s` is ByRef because ReDim below replaces the array, and the caller must receive the new
    ''' one. The other ByRef flags are only read here. MyConsequenceFactor defaults to Nothing,
    ''' which leaves out the consequence-factor row.
    ''' </summary>
    Public Sub GenerateSoilCodeCaseTableVertical(ByRef s As String(,), ByRef SC As SoilCodeCase, IncludeHeaderB As Boolean, CodeNameS As String, ByRef IncludeNailsB As Boolean, ByRef ShowNailSkinB As Boolean, ByRef ShowNailSkinTestB As Boolean, ByRef IncludeGravB As Boolean, ByRef ForceKaFactorBelowExc As Boolean, IncludeSoilReinf As Boolean, IncludeMSE As Boolean, Optional MyConsequenceFactor As ConsequenceFactor = Nothing)
        ' Starts at -1 because every row does `i += 1` before writing, so the first row lands at
        ' index 0.
        Dim i As Integer = -1

        Dim Count As Integer

        ' Count is the highest row index, not the row total. The base of 16 gives indices 0..16,
        ' which are the 17 rows written in either language branch no matter which options are set.
        ' Each increment below reserves one row for an optional entry, including the
        ' non-consequence "FS tiebacks" row that appears when AllowFSgeoUSER is False.
        Count = 16
        'Added 22/06/2020
        'Make place for the non-consequence factor
        If SC.AllowFSgeoUSER = False Then Count += 1
        'End of modifica 22/06/2020

        'Seismic load duration factor
        If MyConsequenceFactor IsNot Nothing Then Count += 1

        ' Nails add the four fixed rows (PL, friction, cohesion, Su), plus one row for each
        ' optional skin-friction display.
        If IncludeNailsB Then
            Count += 4
            If ShowNailSkinB Then Count += 1
            If ShowNailSkinTestB Then Count += 1
        End If
        ' Reserves the rows of the tidal, wave, apron, berthing, mooring and thermal block that is
        ' written near the end.
        If SC.HasExtendedBS_6349_definitions Then Count += AASHTO_2010_ServiceIII

        ' Custom gravity-wall factors take four rows (sliding and bearing for wall and soil);
        ' otherwise two rows show the single bearing and sliding FS.
        If IncludeGravB Then
            If SC.UseCustomGravityWallFactors Then
                Count += 4
            Else
                Count += 2
            End If
        End If

        ' The accidental-load row appears only for EC7 accidental cases that lack the extended BS
        ' 6349 definitions. The same condition guards the row in both language branches.
        If SC.HasAccidentalEC7 And SC.HasExtendedBS_6349_definitions = False Then Count += 1

        ' Both conditions must hold, just as they do when the "Ka Below exc." row is written.
        ' ForceKaFactorBelowExc lets the caller show the row even when the case itself does not
        ' enable it.
        If SC.UseCustomFS_DriveActive Then
            If SC.UseActiveFactorBelowExcavation Or ForceKaFactorBelowExc Then Count += 1
        End If

        ' Two rows, coastal and non-coastal flood, are written in both language branches.
        If SC.HasFloodFactor Then Count += 2
        If IncludeMSE Then Count += 1

        If SC.HasOverstress Then Count += 1

        ' Soil-reinforcement rows need IncludeSoilReinf and then their own case flag: six
        ' structural rows (three reinforcement types, static and seismic) and two GEO rows.
        If IncludeSoilReinf Then
            If SC.UseSoilReinf_FS Then Count += 6
            If SC.UseSoilReinf_FS_GEO Then Count += 2
        End If

        If SC.RiskBasedMethodForPileCapacity > 0 Then Count += 1

        ' Adding 3 for the header keeps every later row at the same relative position; the header
        ' fills indices 0 to 2.
        If IncludeHeaderB = False Then
            ReDim s(1, Count)
        Else
            ReDim s(1, Count + 3)
            ' LangNumber 1 selects Italian labels; any other value gives English.
            If LangNumber = 1 Then
                i += 1
                s(0, i) = "Codice"
                s(1, i) = CodeNameS
                i += 1
                s(0, i) = "Caso"
                s(1, i) = SC.Name
                i += 1
                s(0, i) = "Parametro"
                s(1, i) = "FS"
            Else
                i += 1
                s(0, i) = "Code"
                s(1, i) = CodeNameS
                i += 1
                s(0, i) = "Case"
                s(1, i) = SC.Name
                i += 1
                s(0, i) = "Parameter"
                s(1, i) = "Safety Factor"
            End If
        End If

        'Seismic load duration factor
        If MyConsequenceFactor IsNot Nothing Then
            i += 1
            s(0, i) = "Consequence Factor"
            ' Shows the factor's name followed by φ and PhiFactor rounded to three decimals. For
            ' example, PhiFactor 0.95 gives "<name> φ=0.95".
            s(1, i) = MyConsequenceFactor.Name & " " & GREEK_PHI & "=" & Math.Round(MyConsequenceFactor.PhiFactor, 3)
        End If

        'Piles risk based method
        If SC.RiskBasedMethodForPileCapacity > 0 Then
            ' Only the method is reported here, not a numeric factor; any value above zero counts
            ' as enabled.
            i += 1
            s(0, i) = GREEK_PHI & " piles"
            s(1, i) = "Risk based"
        End If

        If SC.HasOverstress Then
            i += 1
            s(0, i) = "Overstress"
            ' Overstress is held as a fraction and shown as a percentage with one decimal. For
            ' example, 0.1234 becomes 12.34, which rounds to "12.3 %".
            s(1, i) = Math.Round(SC.Overstress * 100, 1) & " %"
        End If

        If SC.UseCustomFS_DriveActive Then
            If SC.UseActiveFactorBelowExcavation Or ForceKaFactorBelowExc Then
                i += 1
                ' Shows FS_DriveActive as the factor applied to active pressure below the
                ' excavation.
                s(0, i) = "Ka Below exc."
                s(1, i) = SC.FS_DriveActive
            End If
        End If

        ' Both branches write the same core rows, but the order differs. In Italian the accidental
        ' row follows permanent loads, while in English it sits between variable and permanent
        ' loads.
        If LangNumber = 1 Then
            i += 1
            s(0, i) = "Moltiplicatore sismico"
            s(1, i) = SC.F_EQ

            i += 1
            s(0, i) = "Carichi variabili"
            s(1, i) = SC.F_LV
            i += 1
            s(0, i) = "Carichi permanenti"
            s(1, i) = SC.F_LP
            If SC.HasAccidentalEC7 And SC.HasExtendedBS_6349_definitions = False Then
                i += 1
                s(0, i) = "Carichi accidenti"
                ' ValMax is shown as the unfavourable value and ValMin as the favourable one, each
                ' rounded to three decimals.
                s(1, i) = "Unf: " & Math.Round(SC.FS_AccidentalEC7.ValMax, 3) & ", Fav: " & Math.Round(SC.FS_AccidentalEC7.ValMin, 3)
            End If
            i += 1
            s(0, i) = "Tiranti temporanei"
            s(1, i) = SC.F_ANCH_T
            i += 1
            s(0, i) = "Tiranti permanenti"
            s(1, i) = SC.F_ANCH_P
            i += 1
            s(0, i) = "tan(angolo d'attrito)"
            s(1, i) = SC.F_Fr
            i += 1
            s(0, i) = "Coesione c'"
            s(1, i) = SC.F_C
            i += 1
            s(0, i) = "Non drenata Su"
            s(1, i) = SC.F_Su

            i += 1
            s(0, i) = "Terreno sfavorevole"
            s(1, i) = SC.F_DriveEarth
            If SC.UseCustomFS_DriveActive Then
                ' The active (F_kA) and at-rest (F_Ko) factors are appended only when custom
                ' factors are on and they differ from F_DriveEarth. For example, with F_DriveEarth
                ' 1.3, FS_DriveActive 1 and FS_DriveAtRest 1.3, the cell reads "1.3, F_kA= 1", and
                ' " (STR)" is then added if the global multiplier is used. Decimal separators
                ' follow the current culture.
                If (SC.FS_DriveActive <> SC.F_DriveEarth) Then s(1, i) = s(1, i) & ", F_kA= " & SC.FS_DriveActive
            End If
            If SC.UseCustomFS_DriveActive Then If (SC.FS_DriveAtRest <> SC.F_DriveEarth) Then s(1, i) = s(1, i) & ", F_Ko= " & SC.FS_DriveAtRest 'Mod 15/10/2020
            If SC.UseGlobalMultiplierInParatie Then s(1, i) = s(1, i) & " (STR)" 'mod 23/03/2019
            i += 1
            s(0, i) = "Terreno favorevole"
            s(1, i) = SC.F_RES
            ' The "(GEO)" tag needs both the global multiplier and DivideRatEnd; the "(STR)" tag
            ' on the unfavourable row needs only the former.
            If SC.UseGlobalMultiplierInParatie And SC.DivideRatEnd Then s(1, i) = s(1, i) & " (GEO)" 'mod 23/03/2019

            i += 1
            s(0, i) = "Acqua sfavorevole"
            s(1, i) = SC.F_WaterDR
            i += 1
            s(0, i) = "Acqua favorevole"
            s(1, i) = SC.F_WaterRES
            ' 06/02/2021
            If SC.HasFloodFactor Then
                i += 1
                s(0, i) = "Flood coastal γ.FaC"
                ' The flood factors go through ReportAashtoLFstring rather than a plain
                ' conversion, like the other paired factors in this procedure.
                s(1, i) = ReportAashtoLFstring(SC.FS_FLOOD_COASTAL)
                i += 1
                s(0, i) = "Flood noncoastal γ.FaNC"
                s(1, i) = ReportAashtoLFstring(SC.FS_FLOOD_NONCOASTAL)
            End If

            i += 1
            s(0, i) = "HYD sfavorevole"
            s(1, i) = SC.F_HYDgDST
            i += 1
            s(0, i) = "HYD favorevole"
            s(1, i) = SC.F_HYDgSTAB
            i += 1
            s(0, i) = "UPL sfavorevole"
            s(1, i) = SC.F_gDSTAB
            i += 1
            s(0, i) = "UPL favorevole"
            s(1, i) = SC.F_gSTAB
            ' This must match the two-or-four choice made while counting, or the rows would
            ' overrun the array or leave it short.
            If IncludeGravB Then
                If SC.UseCustomGravityWallFactors Then
                    i += 1
                    s(0, i) = "Sliding " & GREEK_GAMMA & ".wall"
                    s(1, i) = Math.Round(SC.F_gWall_Sliding, 3)
                    i += 1
                    s(0, i) = "Sliding " & GREEK_GAMMA & ".soil"
                    s(1, i) = Math.Round(SC.F_gBackFill_Sliding, 3)
                    i += 1
                    s(0, i) = "Bearing " & GREEK_GAMMA & ".wall"
                    s(1, i) = Math.Round(SC.F_gWall_Bearing, 3)
                    i += 1
                    s(0, i) = "Bearing " & GREEK_GAMMA & ".soil"
                    s(1, i) = Math.Round(SC.F_gBackFill_Bearing, 3)
                Else
                    i += 1
                    s(0, i) = "Bearing FS"
                    s(1, i) = SC.F_Bearing
                    i += 1
                    s(0, i) = "Sliding FS"
                    s(1, i) = SC.F_Sliding
                End If
            End If


            If IncludeMSE Then
                i += 1
                s(0, i) = "Bear FS.mse"
                s(1, i) = Math.Round(SC.F_BearingMSE, 3)
            End If

            i += 1
            s(0, i) = "FS paratia STR"
            ' When no wall FS is used, the word "Servizio" (service) replaces a number.
            If SC.UseWallFS Then
                s(1, i) = SC.F_Wall
            Else
                s(1, i) = "Servizio"
            End If
            ' Shows the skin factor as a multiplier on anchor resistance, for example "1.2x
            ' R_tirante". It appears only when AllowFSgeoUSER is False, which is the row added to
            ' Count up front.
            If SC.AllowFSgeoUSER = False Then
                i += 1
                s(0, i) = "FS tiranti"
                s(1, i) = SC.F_Qskin & "x R_tirante"
            End If
            ' The three nail-mass strength factors and PL are always written with nails. The two
            ' skin-friction rows depend on their own flags, as counted above.
            If IncludeNailsB Then
                If ShowNailSkinB Then
                    i += 1
                    s(0, i) = "Nails qS"
                    s(1, i) = SC.F_QskinNails
                End If
                If ShowNailSkinTestB Then
                    i += 1
                    s(0, i) = "Nails qS(Tests)"
                    s(1, i) = SC.F_QskinNailsTests
                End If
                i += 1
                s(0, i) = "Pressiometro PL"
                s(1, i) = SC.F_PL
                i += 1
                s(0, i) = "tan(ang.attrito) ter. rinforzato"
                s(1, i) = SC.F_FrNailM
                i += 1
                s(0, i) = "Coesione c' (ter. rinforzato)"
                s(1, i) = SC.F_CnailM
                i += 1
                s(0, i) = "Non drenata Su (ter. rinforzato)"
                s(1, i) = SC.F_SuNailM
            End If
        Else
            ' English labels follow. Apart from the accidental-row position, this branch mirrors
            ' the Italian one row for row, so any row added to one branch needs its counterpart
            ' and a Count adjustment.
            i += 1
            s(0, i) = "Seismic multiplier"
            s(1, i) = SC.F_EQ
            i += 1
            s(0, i) = "Variable loads"
            s(1, i) = SC.F_LV
            If SC.HasAccidentalEC7 And SC.HasExtendedBS_6349_definitions = False Then
                i += 1
                s(0, i) = "Accidental loads"
                s(1, i) = "Unf: " & Math.Round(SC.FS_AccidentalEC7.ValMax, 3) & ", Fav: " & Math.Round(SC.FS_AccidentalEC7.ValMin, 3)
            End If
            i += 1
            s(0, i) = "Permanent loads"
            s(1, i) = SC.F_LP
            i += 1
            s(0, i) = "Temporary anchors"
            s(1, i) = SC.F_ANCH_T
            i += 1
            s(0, i) = "Permanent anchors"
            s(1, i) = SC.F_ANCH_P
            i += 1
            s(0, i) = "tan(friction angle)"
            s(1, i) = SC.F_Fr
            i += 1
            s(0, i) = "Eff. cohesion c'"
            s(1, i) = SC.F_C
            i += 1
            s(0, i) = "Shear strength Su"
            s(1, i) = SC.F_Su

            i += 1
            s(0, i) = "Earth unfavorable"
            s(1, i) = SC.F_DriveEarth
            If SC.UseCustomFS_DriveActive Then
                If (SC.FS_DriveActive <> SC.F_DriveEarth) Then s(1, i) = s(1, i) & ", F_kA= " & SC.FS_DriveActive
            End If
            If SC.UseCustomFS_DriveActive Then If (SC.FS_DriveAtRest <> SC.F_DriveEarth) Then s(1, i) = s(1, i) & ", F_Ko= " & SC.FS_DriveAtRest ', 15/10/2020
            If SC.UseGlobalMultiplierInParatie Then s(1, i) = s(1, i) & " (STR)" 'mod 23/03/2019
            i += 1
            s(0, i) = "Earth favorable"
            s(1, i) = SC.F_RES
            If SC.UseGlobalMultiplierInParatie And SC.DivideRatEnd Then s(1, i) = s(1, i) & " (GEO)" 'mod 23/03/2019

            i += 1
            s(0, i) = "Water unfavorable"
            s(1, i) = SC.F_WaterDR
            ' The "(Not net)" marker is appended only in English; it changes the cell text, not
            ' the row count.
            If SC.DoNotUseNetWaterMethod Then s(1, i) = s(1, i) & " (Not net)"
            i += 1
            s(0, i) = "Water favorable"
            s(1, i) = SC.F_WaterRES
            ' 14/01/2021
            If SC.HasFloodFactor Then
                i += 1
                s(0, i) = "Flood coastal γ.FaC"
                s(1, i) = ReportAashtoLFstring(SC.FS_FLOOD_COASTAL)
                i += 1
                s(0, i) = "Flood noncoastal γ.FaNC"
                s(1, i) = ReportAashtoLFstring(SC.FS_FLOOD_NONCOASTAL)
            End If

            i += 1
            s(0, i) = "HYDraulic unfavorable"
            s(1, i) = SC.F_HYDgDST
            i += 1
            s(0, i) = "HYDraulic favorable"
            s(1, i) = SC.F_HYDgSTAB
            i += 1
            s(0, i) = "UPLift unfavorable"
            s(1, i) = SC.F_gDSTAB
            i += 1
            s(0, i) = "UPLift favorable"
            s(1, i) = SC.F_gSTAB
            If IncludeGravB Then
                If SC.UseCustomGravityWallFactors Then
                    i += 1
                    s(0, i) = "Sliding " & GREEK_GAMMA & ".wall"
                    s(1, i) = Math.Round(SC.F_gWall_Sliding, 3)
                    i += 1
                    s(0, i) = "Sliding " & GREEK_GAMMA & ".soil"
                    s(1, i) = Math.Round(SC.F_gBackFill_Sliding, 3)
                    i += 1
                    s(0, i) = "Bearing " & GREEK_GAMMA & ".wall"
                    s(1, i) = Math.Round(SC.F_gWall_Bearing, 3)
                    i += 1
                    s(0, i) = "Bearing " & GREEK_GAMMA & ".soil"
                    s(1, i) = Math.Round(SC.F_gBackFill_Bearing, 3)
                Else
                    i += 1
                    s(0, i) = "Bearing FS"
                    s(1, i) = SC.F_Bearing
                    i += 1
                    s(0, i) = "Sliding FS"
                    s(1, i) = SC.F_Sliding
                End If
            End If

            If IncludeMSE Then
                i += 1
                s(0, i) = "Bear FS.mse"
                s(1, i) = Math.Round(SC.F_BearingMSE, 3)
            End If

            i += 1
            s(0, i) = "Used FS wall STR"
            ' "Service" stands in for the number when the wall FS is not applied.
            If SC.UseWallFS Then
                s(1, i) = SC.F_Wall
            Else
                s(1, i) = "Service"
            End If
            ' Same rule as the Italian "FS tiranti" row: shown only when AllowFSgeoUSER is False.
            If SC.AllowFSgeoUSER = False Then
                i += 1
                s(0, i) = "FS tiebacks"
                s(1, i) = SC.F_Qskin & "x R_anchor"
            End If
            If IncludeNailsB Then
                If ShowNailSkinB Then
                    i += 1
                    s(0, i) = "Nails qS"
                    s(1, i) = SC.F_QskinNails
                End If
                If ShowNailSkinTestB Then
                    i += 1
                    s(0, i) = "Nails qS(Tests)"
                    s(1, i) = SC.F_QskinNailsTests
                End If
                i += 1
                s(0, i) = "Pressuremeter PL"
                s(1, i) = SC.F_PL
                i += 1
                s(0, i) = "tan(friction angle) nail mass"
                s(1, i) = SC.F_FrNailM
                i += 1
                s(0, i) = "Cohesion c' (nail mass)"
                s(1, i) = SC.F_CnailM
                i += 1
                s(0, i) = "Undrained Su (nail mass)"
                s(1, i) = SC.F_SuNailM
            End If
        End If
        ' Written after the language branches, so these rows follow the nail rows and carry
        ' English labels in both languages. Each value is formatted by ReportAashtoLFstring, and
        ' the labels say max/min.
        If SC.HasExtendedBS_6349_definitions Then
            i += 1
            s(0, i) = "Tidal lag (max/min)"
            'Added 13/01/2021: F8.7
            s(1, i) = ReportAashtoLFstring(SC.FS_WT)
            i += 1
            s(0, i) = "Wave forces (max/min)"
            s(1, i) = ReportAashtoLFstring(SC.FS_WV)

            'Added 13/01/2021: F8.10
            i += 1
            s(0, i) = "Appron Traffic (max/min)"
            s(1, i) = ReportAashtoLFstring(SC.FS_FA_T)
            i += 1
            s(0, i) = "Appron Cargo (max/min)"
            s(1, i) = ReportAashtoLFstring(SC.FS_FA_C)
            i += 1
            s(0, i) = "Appron Liquid (max/min)"
            s(1, i) = ReportAashtoLFstring(SC.FS_FA_L)
            i += 1
            s(0, i) = "Berting Charactertistic (max/min)"
            s(1, i) = ReportAashtoLFstring(SC.FS_FA_B)

            i += 1
            s(0, i) = "Berthing Design (max/min)"
            s(1, i) = ReportAashtoLFstring(SC.FS_BT_D)

            i += 1
            s(0, i) = "Mooring normal (max/min)"
            s(1, i) = ReportAashtoLFstring(SC.FS_MR)
            i += 1
            s(0, i) = "Mooring extreme (max/min)"
            s(1, i) = ReportAashtoLFstring(SC.FS_MR_E)
            i += 1
            s(0, i) = "Thermal (max/min)"
            s(1, i) = ReportAashtoLFstring(SC.FS_TH)

        End If

        ' These rows come last. Values are rounded to three decimals, with each static factor
        ' followed by its seismic (EQ) counterpart, and the GEO pair after them.
        If IncludeSoilReinf Then
            If SC.UseSoilReinf_FS Then
                i += 1
                s(0, i) = GREEK_PHI & ".steel strips"
                s(1, i) = Math.Round(SC.FS_SteelStrip_Static, 3)
                i += 1
                s(0, i) = GREEK_PHI & ".steel strips.EQ"
                s(1, i) = Math.Round(SC.FS_SteelStrip_Eq, 3)

                i += 1
                s(0, i) = GREEK_PHI & ".steel grids"
                s(1, i) = Math.Round(SC.FS_SteelGrid_Static, 3)
                i += 1
                s(0, i) = GREEK_PHI & ".steel grids.EQ"
                s(1, i) = Math.Round(SC.FS_SteelGrid_Eq, 3)

                i += 1
                s(0, i) = GREEK_PHI & ".geosynthetics"
                s(1, i) = Math.Round(SC.FS_Geosynthetics_Static, 3)
                i += 1
                s(0, i) = GREEK_PHI & ".geosynthetics.EQ"
                s(1, i) = Math.Round(SC.FS_Geosynthetics_Eq, 3)
            End If
            If SC.UseSoilReinf_FS_GEO Then
                i += 1
                s(0, i) = "FS.soilReinf.GEO"
                s(1, i) = Math.Round(SC.FS_SoilReinforcementGeo, 3)
                i += 1
                s(0, i) = "FS.soilReinf.GEO.EQ"
                s(1, i) = Math.Round(SC.FS_SoilReinforcementGeo_EQ, 3)

            End If

        End If
    End Sub

#End Region '#Region "Procedures"

End Module
End Namespace
