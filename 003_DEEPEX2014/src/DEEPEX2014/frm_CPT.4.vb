' Copies a finished edit from the grid DGR into the sample record behind it, choosing the field by
' column index and the record by the grid row and the test selected in LST_CPT. Columns 0 through
' 31 each map to one sample field, and a column index with no matching Case changes nothing. Each
' numeric case runs in the same order: snapshot the stored value as text, convert the typed text
' to Double, range-check it, then either commit it to both the sample and the cell or put the
' snapshot back in the cell. Column 17 stores text with no check. The late-bound sender indexing
' and the String-to-Double assignments compile only with Option Strict Off.
Namespace DEEPEX2014
Partial Public Class FRM_CPT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs after a cell in DGR has passed validation. It copies the edited cell into the matching
    ''' field of sample ridx on the test selected in LST_CPT, then rewrites the cell from the
    ''' result.
    ''' </summary>
    Private Sub DGR_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGR.CellValidated
        ' Column indexes 0 through 31 each have a Case below; any other index, for example 32,
        ' falls through the Select Case and neither the sample nor the cell is touched.
        Dim cidx As Integer = e.ColumnIndex
        ' The same ridx indexes both the grid rows and Samples, so an edit in row 3 of DGR is
        ' written to Samples(3) of the selected test; the grid rows must line up with Samples in
        ' order.
        Dim ridx As Integer = e.RowIndex
        ' SelectedIndex is -1 when no test is chosen in LST_CPT. Every case reads MyCPT(idx), so a
        ' test must be selected and its Samples must hold row ridx.
        Dim idx As Integer = LST_CPT.SelectedIndex

        'change the selected sample in data grid // Relitive to the class
        Select Case cidx
            ' Worked case for column 0: typing 12.5 stores 12.5 in StartDepth and shows 12.5,
            ' while typing -1 fails the lower bound and the cell shows the old StartDepth text
            ' again.
            Case 0 'CPT(Idx).Samples).StartDepth
                ' Both depth columns accept 0 through 10000, while the other numeric columns allow
                ' up to 10000000. Each depth is range-checked on its own.
                Dim minV As Double = 0
                ' minV and maxV are declared afresh inside each Case, so changing one column's
                ' range means editing only that Case's pair.
                Dim maxV As Double = 10000
                ' The stored value is read as text before any parsing, and it is what goes back
                ' into the cell if parsing fails. This read sits outside Try, so an idx or ridx
                ' that does not resolve here is not caught by this handler.
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).StartDepth
                ' SS is never read before the conversion assigns it; if the conversion throws, the
                ' Catch uses only the snapshot.
                Dim SS As Double
                Try
                    ' sender is typed Object, so this indexer and Value are resolved at run time.
                    ' Value is turned into text and then implicitly converted to Double using the
                    ' current culture. Text that does not convert, including an empty cell, throws
                    ' InvalidCastException. A null Value throws on ToString. Both land in the
                    ' Catch below, and every numeric case parses this same way.
                    SS = sender(cidx, ridx).Value.ToString
                    ' Bounds are inclusive: with maxV at 10000, 10000 is stored and 10000.5 is
                    ' not. A value outside the range raises no exception; the sample is left as it
                    ' was and the cell gets the stored value back. If the text converts to NaN, both
                    ' comparisons are False and it is not stored either.
                    If SS >= minV And SS <= maxV Then
                        ' The sample is written before the cell. Nothing here compares StartDepth
                        ' with EndDepth, so a StartDepth of 50 is stored even when EndDepth is 20.
                        MyCPT(idx).Samples(ridx).StartDepth = SS
                        ' Writing the parsed Double back makes the cell show the converted number
                        ' instead of the typed text, so "1e3" is shown as 1000. The sample field
                        ' and the cell then hold the same value.
                        DGR(cidx, ridx).Value = SS
                    Else
                        ' Out-of-range input such as -3 lands here: the stored StartDepth is left
                        ' alone and its text snapshot replaces what was typed.
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    ' On failure the pre-edit value goes back as a String, while the success path
                    ' writes a Double. The type of the cell's value therefore depends on which
                    ' path ran.
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 1 edits EndDepth with the same 0 to 10000 range as column 0.
            Case 1 'CPT_BindingSource).EndDepth
                Dim minV As Double = 0
                Dim maxV As Double = 10000
                ' Turning the stored Double into a String uses the current culture, so a stored
                ' 7.5 is snapshotted as "7.5" under a point-decimal culture and as "7,5" under a
                ' comma-decimal one; either form converts back under that same culture.
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).EndDepth
                Dim SS As Double
                Try
                    ' Same parse as column 0: text that does not convert throws and the Catch
                    ' restores the stored EndDepth.
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 10000 is stored as the largest allowed EndDepth, while 12000 is
                    ' rejected and the previous EndDepth reappears.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).EndDepth = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        ' This handler shows no message on rejection; the only sign is the cell
                        ' reverting.
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 2 edits Color, with the upper bound of 10000000 that each numeric column from
            ' here to column 31 uses.
            Case 2 'CPT_BindingSource).Color
                Dim minV As Double = 0
                ' Color is held as a Double like the other numeric columns and accepts 0 through
                ' 10000000.
                Dim maxV As Double = 10000000.0
                ' The snapshot is taken before the new text is parsed, so a failed edit restores
                ' exactly the Color the sample still holds.
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).Color
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 255 passes and is stored as 255; 10000001 fails the upper bound.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).Color = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 3 edits MeanQt.
            Case 3 'CPT_BindingSource).MeanQt
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).MeanQt
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: typed text "1.5e2" converts to 150, passes the range and is shown
                    ' as 150.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).MeanQt = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 4 edits MeanFriction.
            Case 4 'cpt.samples).MeanFriction
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).MeanFriction
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 0 is accepted here because minV is 0 and the comparison is
                    ' inclusive.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).MeanFriction = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 5 edits MeanPhi with the same 0 to 10000000 range as the neighbouring
            ' columns.
            Case 5 'cpt.samples).MeanPhi
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).MeanPhi
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Text with letters, such as "12m", does not convert, so control goes to the
                    ' Catch and the old MeanPhi is restored.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).MeanPhi = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 6 edits MeanSu; its StdDev counterpart is entered separately in column 19.
            Case 6 'cpt.samples).MeanSu
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).MeanSu
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 85 passes, and the cell shows 85 whether it was typed as "85" or
                    ' "85.0".
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).MeanSu = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 7 edits MeanGamma; its StdDev counterpart is in column 27.
            Case 7 'cpt.samples).MeanGamma
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).MeanGamma
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Negative values fail minV, so -0.1 is replaced by the previous MeanGamma.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).MeanGamma = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 8 edits MeanOCR.
            Case 8 'cpt.samples).MeanOCR
                ' MeanOCR is the only column whose lower bound is 1, so 0 or 0.5 is not stored
                ' here. Its standard deviation in column 23 still accepts 0.
                Dim minV As Double = 1
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).MeanOCR
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 1 is the smallest value stored here; 0.99 fails minV and the
                    ' previous MeanOCR reappears.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).MeanOCR = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 9 edits MeanEs, with its StdDev counterpart in column 31.
            Case 9 'cpt.samples).MeanEs
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).MeanEs
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 25000 passes because the bound is 10000000, far above the 10000
                    ' limit on the depth columns.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).MeanEs = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 10 edits MeanDr, with its StdDev counterpart in column 21.
            Case 10 'cpt.samples).MeanDr
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).MeanDr
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 65 and 6500 both pass, since nothing here narrows the range below
                    ' 10000000.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).MeanDr = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 11 edits MeanN60, with its StdDev counterpart in column 24.
            Case 11 'cpt.samples).MeanN60
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).MeanN60
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 30 passes, while "30 blows" fails conversion and goes to the Catch.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).MeanN60 = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            Case 12 'cpt.samples).Ic
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                ' Column 12 reads and writes MeanIc.
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).MeanIc
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 2.6 passes the 0 to 10000000 check and is stored in MeanIc.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).MeanIc = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 13 edits MeanG0, with its StdDev counterpart in column 29.
            Case 13 'cpt.samples).MeanG0
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).MeanG0
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 120000 passes; the upper bound of 10000000 is the only limit on
                    ' large values.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).MeanG0 = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 14 edits MeanKsbt, with its StdDev counterpart in column 26.
            Case 14 'cpt.samples).MeanKsbt
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).MeanKsbt
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Very small positive values such as 1e-9 pass because minV is 0 and the check
                    ' is inclusive.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).MeanKsbt = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 15 edits MeanSuRatio, with its StdDev counterpart in column 30.
            Case 15 'cpt.samples).MeanSuRatio
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).MeanSuRatio
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 0.25 passes and is stored; -0.25 is replaced by the previous
                    ' MeanSuRatio.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).MeanSuRatio = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 16 edits MeanM, with its StdDev counterpart in column 25.
            Case 16 'cpt.samples).MeanM
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).MeanM
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 10000000 itself passes, as does each value down to 0.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).MeanM = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 17 is the one text column; each other Case converts to Double and
            ' range-checks.
            Case 17 'cpt.samples).SBTnDescription
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).SBTnDescription
                ' SS is a String here, so this column skips the Double conversion that the numeric
                ' cases rely on to reject bad input.
                Dim SS As String
                Try
                    ' Descriptions take any text with no range check and no conversion. Only a
                    ' null Value, which makes ToString throw, puts the previous description back.
                    SS = sender(cidx, ridx).Value.ToString
                    ' Whatever ToString returned is stored, so an empty string or surrounding
                    ' spaces reach SBTnDescription unchanged; a DBNull value gives an empty string
                    ' rather than an exception.
                    MyCPT(idx).Samples(ridx).SBTnDescription = SS
                    ' Writing SS back puts a String into the cell, the same type the Catch path
                    ' restores.
                    DGR(cidx, ridx).Value = SS
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            Case 18 'cpt.samples).SBTn
                ' SBTn, unlike SBTnDescription in column 17, is parsed as a number and limited to
                ' 0 through 10000000.
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                ' The snapshot is the stored SBTn turned into text, so a stored 4 comes back as
                ' "4" on failure.
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).SBTn
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 5 passes and is stored; "Zone 5" fails conversion and goes to the
                    ' Catch.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).SBTn = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Columns 19 through 31 edit the StdDev fields, beginning here with StdDevSu.
            Case 19 'cpt.samples).StdDevSu
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).StdDevSu
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 0 passes here and is stored as 0 in StdDevSu.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).StdDevSu = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 20 edits StdDevPhi.
            Case 20 'cpt.samples).StdDevPhi
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).StdDevPhi
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 2.5 passes; -2.5 fails the lower bound and StdDevPhi keeps its old
                    ' value.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).StdDevPhi = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 21 edits StdDevDr.
            Case 21 'cpt.samples).StdDevDr
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).StdDevDr
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 15 passes; an empty cell does not convert and ends in the Catch.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).StdDevDr = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 22 edits StdDevQt.
            Case 22 'cpt.samples).StdDevQt
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).StdDevQt
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 10000001 fails maxV by one and the previous StdDevQt text is put
                    ' back.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).StdDevQt = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 23 edits StdDevOCR.
            Case 23 'cpt.samples).StdDevOCR
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).StdDevOCR
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 0.3 passes here even though the same number fails in column 8.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).StdDevOCR = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 24 edits StdDevN60.
            Case 24 'cpt.samples).StdDevN60
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).StdDevN60
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 4 passes and is stored, and the cell then holds 4 as a Double.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).StdDevN60 = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 25 edits StdDevM.
            Case 25 'cpt.samples).StdDevM
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).StdDevM
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' The check is inclusive at both ends, so 0 and 10000000 are both stored.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).StdDevM = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 26 edits StdDevKsbt.
            Case 26 'cpt.samples).StdDevKsbt
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).StdDevKsbt
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: "abc" fails conversion and the Catch restores the previous
                    ' StdDevKsbt text.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).StdDevKsbt = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 27 edits StdDevGamma.
            Case 27 'cpt.samples).StdDevGamma
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).StdDevGamma
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 1.2 passes and is written to StdDevGamma before the cell is
                    ' rewritten.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).StdDevGamma = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 28 edits StdDevFriction.
            Case 28 'cpt.samples).StdDevFriction
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).StdDevFriction
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 0.05 passes; -0.05 fails minV.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).StdDevFriction = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 29 edits StdDevG0.
            Case 29 'cpt.samples).StdDevG0
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).StdDevG0
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 5000 passes; 2e7 fails maxV, being twice the bound.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).StdDevG0 = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 30 edits StdDevSuRatio.
            Case 30 'cpt.samples).StdDevSuRatio
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).StdDevSuRatio
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 0.1 passes and is stored, and the cell then shows 0.1.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).StdDevSuRatio = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
            ' Column 31 edits StdDevEs and is the highest column index handled; an edit in any
            ' later column is ignored.
            Case 31 'cpt.samples).StdDevEs
                Dim minV As Double = 0
                Dim maxV As Double = 10000000.0
                Dim NaNMessage As String = MyCPT(idx).Samples(ridx).StdDevEs
                Dim SS As Double
                Try
                    SS = sender(cidx, ridx).Value.ToString
                    ' Example: 300 passes and is stored in StdDevEs.
                    If SS >= minV And SS <= maxV Then
                        MyCPT(idx).Samples(ridx).StdDevEs = SS
                        DGR(cidx, ridx).Value = SS
                    Else
                        DGR(cidx, ridx).Value = NaNMessage
                    End If
                Catch ex As Exception
                    ' As in each numeric case, the Catch restores the snapshot taken before Try,
                    ' so after a failed conversion the cell again shows the value StdDevEs still
                    ' holds.
                    DGR(cidx, ridx).Value = NaNMessage
                End Try
        End Select
    End Sub
End Class
End Namespace
