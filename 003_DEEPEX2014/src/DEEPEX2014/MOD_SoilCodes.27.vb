' Builds a two-column table of partial safety factors for one soil code case, with labels in
' column 0 and values in column 1. It first counts the rows that the same flags will later switch
' on, then sizes the array to that count. A single cursor, kk, then writes the rows in a fixed
' order. Labels are Italian when LangNumber is 1 and English otherwise, and the English branch
' shows several favorable factors as reciprocals. One row per entry of LOADTYPES is appended last,
' with its values taken from SetSoilCaseLoadFactors.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    Public Sub GenerateSoilCodeCaseTableVertical_AASHTODES_ExtendedLoadTypes(
        ByRef s As String(,), ByRef SC As SoilCodeCase, ByRef LOADTYPES As List(Of Integer),
        ByVal IncludeHeaderB As Boolean, ByVal CodeNameS As String,
        ByRef IncludeNailsB As Boolean, ByRef ShowNailSkinB As Boolean, ByRef ShowNailSkinTestB As Boolean, ByRef IncludeGravB As Boolean,
        ByRef ForceKaFactorBelowEXC As Boolean, ByVal IncludeMSE As Boolean,
        Optional ByVal MyConsequenceFactor As ConsequenceFactor = Nothing)
        ' kk points at the last row written; starting it at -1 makes the first "kk += 1" write to
        ' row 0.
        Dim kk, LL As Integer, LoadFactorMaxD, LoadFactorMinD As Double, LoadNameS As String
        kk = -1

        ' The row count begins at the CANADIAN_CASE_1 constant, and each optional row below adds
        ' to it. Every increment here must match a conditional row written later, or the table
        ' will have unused rows or run out of room.
        Dim MinimumRows As Integer = CANADIAN_CASE_1

        ' Matches the anchor skin row, which is written only when AllowFSgeoUSER is False.
        If SC.AllowFSgeoUSER = False Then
            MinimumRows += 1
        End If

        '*** If include nail skin calculation. ***************************************
        If IncludeNailsB Then
            ' Four nail rows are always written together (pressuremeter, friction, cohesion, Su).
            ' The skin and skin-test rows each add one more only when their flags are set.
            MinimumRows += 4
            If ShowNailSkinB Then
                MinimumRows += 1
            End If
            If ShowNailSkinTestB Then MinimumRows += 1
        End If
        If MyConsequenceFactor IsNot Nothing Then MinimumRows += 1

        If IncludeGravB Then MinimumRows += 1

        ' Uses the same nested condition as the "Ka Below exc." row further down, so the count and
        ' the written rows stay in step.
        If SC.UseCustomFS_DriveActive Then
            If SC.UseActiveFactorBelowExcavation Or ForceKaFactorBelowEXC Then
                MinimumRows += 1
            End If
        End If

        If IncludeMSE Then MinimumRows += 1

        ' Adds one row per load type; for example, three entries in LOADTYPES add three rows.
        If LOADTYPES.Count > 0 Then MinimumRows += LOADTYPES.Count
        ' A flood factor writes two rows, one coastal and one noncoastal.
        If SC.HasFloodFactor Then MinimumRows += 2
        If SC.HasOverstress Then MinimumRows += 1

        ' ReDim without Preserve drops any earlier content of s. The upper bound is MinimumRows,
        ' so indices run from 0 to MinimumRows. A header adds three rows: code, case and the
        ' parameter caption.
        If IncludeHeaderB = False Then
            ReDim s(1, MinimumRows)
        Else
            ReDim s(1, MinimumRows + 3)
            If LangNumber = 1 Then
                kk += 1 : s(0, kk) = "Codice" : s(1, kk) = CodeNameS
                kk += 1 : s(0, kk) = "Caso" : s(1, kk) = SC.Name
                kk += 1 : s(0, kk) = "Parametro"
                s(1, kk) = "FS"
            Else
                kk += 1 : s(0, kk) = "Code" : s(1, kk) = CodeNameS
                kk += 1 : s(0, kk) = "Case" : s(1, kk) = SC.Name
                kk += 1 : s(0, kk) = "Parameter"
                s(1, kk) = "Safety Factor"
            End If
        End If

        If MyConsequenceFactor IsNot Nothing Then
            kk += 1 : s(0, kk) = "Consequence Factor"
            ' The value joins the factor name with φ and PhiFactor rounded to 3 decimals.
            s(1, kk) = MyConsequenceFactor.Name & " " & GREEK_PHI & "=" & Math.Round(MyConsequenceFactor.PhiFactor, 3)
        End If
        If SC.HasOverstress Then
            kk += 1 : s(0, kk) = "Overstress"
            ' Overstress is held as a fraction, so 0.25 is shown as "25 %".
            s(1, kk) = Math.Round(SC.Overstress * 100, 1) & " %"
        End If
        If SC.UseCustomFS_DriveActive Then
            If SC.UseActiveFactorBelowExcavation Or ForceKaFactorBelowEXC Then
                kk += 1 : s(0, kk) = "Ka Below exc."
                s(1, kk) = SC.FS_DriveActive
            End If
        End If
        ' Italian labels. Unlike the English branch, most favorable factors here are shown as
        ' stored, not as reciprocals.
        If LangNumber = 1 Then
            kk += 1 : s(0, kk) = "Moltiplicatore sismico"
            s(1, kk) = SC.F_EQ

            kk += 1 : s(0, kk) = "Tiranti temporanei"
            s(1, kk) = SC.F_ANCH_T

            kk += 1 : s(0, kk) = "Tiranti permanenti"
            s(1, kk) = SC.F_ANCH_P

            kk += 1 : s(0, kk) = "tan(angolo d'attrito)"
            s(1, kk) = SC.F_Fr

            kk += 1 : s(0, kk) = "Coesione c'"
            s(1, kk) = SC.F_C

            kk += 1 : s(0, kk) = "Non drenata Su"
            s(1, kk) = SC.F_Su

            kk += 1 : s(0, kk) = "Terreno sfavorevole"
            s(1, kk) = SC.F_DriveEarth
            If SC.UseCustomFS_DriveActive Then
                ' The custom active factor is appended only when it differs from the general earth
                ' factor. For example, F_DriveEarth 1.5 and FS_DriveActive 1.35 give "1.5, F_kA=
                ' 1.35"; the at-rest check below can add ", F_Ko= …" to the same cell.
                If Not SC.FS_DriveActive = SC.F_DriveEarth Then
                    s(1, kk) = s(1, kk) + ", F_kA= " + CStr(SC.FS_DriveActive)
                End If
            End If
            If SC.UseCustomFS_DriveActive Then
                If Not SC.FS_DriveAtRest = SC.F_DriveEarth Then
                    s(1, kk) = s(1, kk) + ", F_Ko= " + CStr(SC.FS_DriveAtRest)
                End If
            End If
            ' Marks the earth factor as STR when the global multiplier is in use.
            If SC.UseGlobalMultiplierInParatie Then s(1, kk) += " (STR)"

            kk += 1 : s(0, kk) = "Terreno favorevole"
            s(1, kk) = SC.F_RES
            ' The GEO tag needs both the global multiplier and DivideRatEnd.
            If SC.UseGlobalMultiplierInParatie And SC.DivideRatEnd Then s(1, kk) += " (GEO)"


            kk += 1 : s(0, kk) = "Acqua sfavorevole"
            s(1, kk) = SC.F_WaterDR

            kk += 1 : s(0, kk) = "Acqua favorevole"
            s(1, kk) = SC.F_WaterRES

            If SC.HasFloodFactor Then

                kk += 1 : s(0, kk) = "Flood coastal γ.FaC"
                ' Flood factors are formatted by ReportAashtoLFstring, not written as raw numbers.
                s(1, kk) = ReportAashtoLFstring(SC.FS_FLOOD_COASTAL)
                kk += 1 : s(0, kk) = "Flood noncoastal γ.FaNC"
                s(1, kk) = ReportAashtoLFstring(SC.FS_FLOOD_NONCOASTAL)

            End If

            kk += 1 : s(0, kk) = "HYD sfavorevole"
            s(1, kk) = SC.F_HYDgDST

            kk += 1 : s(0, kk) = "HYD favorevole"
            s(1, kk) = SC.F_HYDgSTAB

            kk += 1 : s(0, kk) = "UPL sfavorevole"
            s(1, kk) = SC.F_gDSTAB

            kk += 1 : s(0, kk) = "UPL favorevole"
            s(1, kk) = SC.F_gSTAB

            If IncludeGravB Then
                kk += 1 : s(0, kk) = "Bearing " & GREEK_PHI & ".bear"
                ' Bearing is shown as a resistance factor, 1/F_Bearing rounded to 3 decimals;
                ' F_Bearing 1.818 gives 0.55. A zero factor yields Infinity, because this is
                ' Double division.
                s(1, kk) = Math.Round(1 / SC.F_Bearing, 3)
            End If
            If IncludeMSE Then
                kk += 1 : s(0, kk) = "Bearing " & GREEK_PHI & ".bear.MSE"
                s(1, kk) = Math.Round(1 / SC.F_BearingMSE, 3)
            End If

            kk += 1 : s(0, kk) = "FS paratia STR"
            ' When the wall safety factor is off, the word for service appears in place of a
            ' number.
            If SC.UseWallFS Then
                s(1, kk) = SC.F_Wall
            Else
                s(1, kk) = "Servizio"
            End If

            If SC.AllowFSgeoUSER = False Then
                kk += 1 : s(0, kk) = "FS tiranti"
                ' The Italian text shows the anchor factor as a multiplier of R, while the English
                ' branch shows its reciprocal as a divisor.
                s(1, kk) = SC.F_Qskin & "x R_tirante"
            End If

            If IncludeNailsB Then

                If ShowNailSkinB Then
                    kk += 1 : s(0, kk) = "Nails qS"
                    s(1, kk) = SC.F_QskinNails
                End If

                If ShowNailSkinTestB Then
                    kk += 1 : s(0, kk) = "Nails qS(Tests)"
                    s(1, kk) = SC.F_QskinNailsTests
                End If

                kk += 1 : s(0, kk) = "Pressiometro PL"
                s(1, kk) = SC.F_PL

                kk += 1 : s(0, kk) = "tan(ang.attrito) ter. rinforzato"
                s(1, kk) = SC.F_FrNailM

                kk += 1 : s(0, kk) = "Coesione c' (ter. rinforzato)"
                s(1, kk) = SC.F_CnailM

                kk += 1 : s(0, kk) = "Non drenata Su (ter. rinforzato)"
                s(1, kk) = SC.F_SuNailM

            End If

        Else
            ' English labels, using the same row order as the Italian branch, so the row count
            ' holds for both.
            kk += 1 : s(0, kk) = "Seismic multiplier EQ"
            s(1, kk) = SC.F_EQ

            kk += 1 : s(0, kk) = "Temporary anchors"
            s(1, kk) = SC.F_ANCH_T

            kk += 1 : s(0, kk) = "Permanent anchors"
            s(1, kk) = SC.F_ANCH_P

            kk += 1 : s(0, kk) = "tan(friction angle)"
            s(1, kk) = SC.F_Fr

            kk += 1 : s(0, kk) = "Eff. cohesion c'"
            s(1, kk) = SC.F_C

            kk += 1 : s(0, kk) = "Shear strength Su"
            s(1, kk) = SC.F_Su

            kk += 1 : s(0, kk) = "Earth unfavorable γp.EH"
            s(1, kk) = SC.F_DriveEarth
            If SC.UseCustomFS_DriveActive Then
                If Not SC.FS_DriveActive = SC.F_DriveEarth Then
                    s(1, kk) = s(1, kk) + ", F_kA= " + CStr(SC.FS_DriveActive)
                End If
            End If
            If SC.UseCustomFS_DriveActive Then
                If Not SC.FS_DriveAtRest = SC.F_DriveEarth Then
                    s(1, kk) = s(1, kk) + ", F_Ko= " + CStr(SC.FS_DriveAtRest)
                End If
            End If
            If SC.UseGlobalMultiplierInParatie Then s(1, kk) += " (STR)"

            kk += 1 : s(0, kk) = "Earth favorable " & Chr(216) & "p.EH"
            ' Favorable earth is reported as 1/F_RES to 2 decimals; F_RES 1.25 gives 0.8. The "
            ' (GEO)" tag is then appended to that number's text.
            s(1, kk) = Math.Round(1 / SC.F_RES, 2)
            If SC.UseGlobalMultiplierInParatie And SC.DivideRatEnd Then s(1, kk) += " (GEO)"

            kk += 1 : s(0, kk) = "Water unfavorable γ.WA"
            s(1, kk) = SC.F_WaterDR

            kk += 1 : s(0, kk) = "Water favorable" & Chr(216) & ".WA"
            ' Water, hydraulic and uplift favorable factors are shown as reciprocals to 3
            ' decimals; for example, 1.1 gives 0.909.
            s(1, kk) = Math.Round(1 / SC.F_WaterRES, 3)

            If SC.HasFloodFactor Then

                kk += 1 : s(0, kk) = "Flood coastal γ.FaC"
                s(1, kk) = ReportAashtoLFstring(SC.FS_FLOOD_COASTAL)
                kk += 1 : s(0, kk) = "Flood noncoastal γ.FaNC"
                s(1, kk) = ReportAashtoLFstring(SC.FS_FLOOD_NONCOASTAL)

            End If

            kk += 1 : s(0, kk) = "HYDraulic unfavorable γ.HYD"
            s(1, kk) = SC.F_HYDgDST

            kk += 1 : s(0, kk) = "HYDraulic favorable" & Chr(216) & ".HYD"
            s(1, kk) = Math.Round(1 / SC.F_HYDgSTAB, 3)

            kk += 1 : s(0, kk) = "UPLift unfavorable γ.UP"
            s(1, kk) = SC.F_gDSTAB

            kk += 1 : s(0, kk) = "UPLift favorable " & Chr(216) & ".UP"
            s(1, kk) = Math.Round(1 / SC.F_gSTAB, 3)

            If IncludeGravB Then
                kk += 1 : s(0, kk) = "Bearing " & GREEK_PHI & ".bear"
                s(1, kk) = Math.Round(1 / SC.F_Bearing, 3)
            End If

            If IncludeMSE Then
                kk += 1 : s(0, kk) = "Bearing " & GREEK_PHI & ".bear.MSE"
                s(1, kk) = Math.Round(1 / SC.F_BearingMSE, 3)
            End If

            kk += 1 : s(0, kk) = "Used FS wall STR"
            ' Same rule as the Italian row: a numeric wall factor only when UseWallFS is set.
            If SC.UseWallFS Then
                s(1, kk) = SC.F_Wall
            Else
                s(1, kk) = "Service"
            End If

            If SC.AllowFSgeoUSER = False Then
                kk += 1 : s(0, kk) = "Qskin anchors " & Chr(216) & ".q"
                ' F_Qskin 1.5 is shown as "0.667/ R_anchor".
                s(1, kk) = Math.Round(1 / SC.F_Qskin, 3) & "/ R_anchor"
            End If

            If IncludeNailsB Then

                If ShowNailSkinB Then
                    kk += 1 : s(0, kk) = "Nails qS" & Chr(216) & ".qNails"
                    ' Nail skin factors are shown as reciprocals; F_QskinNails 2 gives 0.5.
                    s(1, kk) = Math.Round(1 / SC.F_QskinNails, 3)
                End If

                If ShowNailSkinTestB Then
                    kk += 1 : s(0, kk) = "Nails qS(Tests) " & Chr(216) & ".qNails"
                    s(1, kk) = Math.Round(1 / SC.F_QskinNailsTests, 3)
                End If

                kk += 1 : s(0, kk) = "Pressuremeter PL"
                ' Pressuremeter and nail-mass strength factors are written as stored in both
                ' languages.
                s(1, kk) = SC.F_PL

                kk += 1 : s(0, kk) = "tan(friction angle) nail mass"
                s(1, kk) = SC.F_FrNailM

                kk += 1 : s(0, kk) = "Cohesion c' (nail mass)"
                s(1, kk) = SC.F_CnailM

                kk += 1 : s(0, kk) = "Undrained Su (nail mass)"
                s(1, kk) = SC.F_SuNailM

            End If

        End If

        ' The label written for each load type is whatever AppendS holds after
        ' SetSoilCaseLoadFactors returns for that entry.
        Dim AppendS As String = " "
        For Each LL In LOADTYPES
            ' For load type LL, SetSoilCaseLoadFactors provides the maximum and minimum factors of
            ' this case, which are written next.
            kk += 1 : SetSoilCaseLoadFactors(LL, SC, LoadFactorMaxD, LoadFactorMinD, AppendS)
            s(0, kk) = AppendS
            ' Both factors are rounded to 3 decimals, giving for example "Max= 1.5, Min= 0.9".
            s(1, kk) = "Max= " + CStr(Math.Round(LoadFactorMaxD, 3)) + ", Min= " + CStr(Math.Round(LoadFactorMinD, 3))
        Next

    End Sub

End Module
End Namespace
