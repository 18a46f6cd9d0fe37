' Builds a line-oriented text record of an RT_Wall, with fields joined by DIVS and records ended
' by vbCrLf. A fixed head of geometry, flags and point data is always written. Each later block is
' added only when MyVER reaches its threshold, so the layout depends on the version passed in.
' Blocks appear in code order, not version order: the 20.09 and 20.11 blocks come before the 18.14
' block.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Xml.Serialization
Imports DeepEx2014

Namespace DEEPEX2014
Partial Module MOD_RT_WALL

    Function RT_WallToString(ByRef R As RT_Wall, ByRef DIVS As String, ByRef MyVER As Double, ByRef MyI As ProjectInformation) As String
        Dim txt As String = ""

        txt &= R.B & DIVS & R.H & DIVS & R.Th & DIVS & R.Tk & DIVS & R.Ts & DIVS & R.Tt & DIVS
        txt &= R.Xh & DIVS & R.Xk & DIVS & R.Xs & DIVS & R.Xt & DIVS & R.Yk & DIVS & R.Ys & vbCrLf
        txt &= R.UseBackSlope & DIVS & R.UseFrontSlope & DIVS & R.UseKey & vbCrLf
        txt &= R.IboTR & DIVS & R.iKey1 & DIVS & R.iKey2 & DIVS & R.iTopL & DIVS & R.iTopR & vbCrLf

        Dim Ub As Integer, i As Integer
        Try
            ' If x is Nothing, GetUpperBound throws and the Catch writes "-1" in place of the
            ' bound.
            Ub = R.x.GetUpperBound(0)
            ' This writes the upper bound, not the count, so 4 points give "3" followed by four
            ' x/y lines.
            txt &= Ub & vbCrLf
            For i = 0 To Ub
                txt &= R.x(i) & DIVS & R.y(i) & vbCrLf
            Next
        Catch ex As Exception
            txt &= "-1" & vbCrLf
        End Try
        If MyVER >= 8.062 Then
            Try
                txt &= R.UseStem & DIVS & R.UseToe & DIVS & R.UseHeel & DIVS & R.UseDriveAtBackEdge & DIVS & R.DrainBackFace & vbCrLf
                If MyVER >= 8.069 Then
                    txt &= R.REB_Shrink.Name & DIVS
                    txt &= R.REB_Shrink.D & DIVS
                    txt &= R.REB_Shrink.Ast & DIVS
                    txt &= R.REB_ShrinkS & DIVS
                    txt &= R.nRshrink & vbCrLf
                Else
                End If

                ' The bound comes from RebarSets, but each REB_* member is indexed with the same
                ' i, so they must hold at least as many entries as RebarSets. With no sets this
                ' writes "-1" and no rows.
                Ub = R.RebarSets.Count - 1
                txt &= Ub & vbCrLf
                For i = 0 To Ub
                    txt &= R.REB_Use(i) & DIVS
                    txt &= R.REB(i).Name & DIVS
                    txt &= R.REB(i).D & DIVS
                    txt &= R.REB(i).Ast & DIVS
                    txt &= R.REB_Ast(i) & DIVS
                    txt &= R.REB_C(i) & DIVS
                    txt &= R.REB_N(i) & DIVS
                    txt &= R.REB_S(i) & vbCrLf
                Next
            Catch ex As Exception
                txt &= "-1" & vbCrLf
            End Try
        End If
        If MyVER >= 8.08 Then
            txt &= R.ConcMatIndex & DIVS & R.ConcSteelIndex & vbCrLf
        End If
        If MyVER >= 9.051 Then
            txt &= R.Type & vbCrLf
        End If
        If MyVER >= 12.73 Then
            Dim haveSpoon As Boolean
            ' haveSpoon is written as True only when GeneralType is 1, and as False otherwise.
            If R.GeneralType = 1 Then haveSpoon = True

            txt &= haveSpoon & DIVS & R.WidthH & DIVS & R.SpaceH & DIVS & R.Sact & DIVS & R.Spass & vbCrLf
        End If
        ' This runs for every version, and because R is ByRef the caller's wall keeps the default
        ' name even when the name is not written.
        If R.Name = "" Then R.Name = "Gravity wall data"
        If MyVER >= 17.27 Then
            txt &= R.Name & vbCrLf
            txt &= R.useUserPTS & vbCrLf
            ' Unlike the other lists, UserPT writes its actual count, so an empty list gives "0".
            txt &= R.UserPT.Count & vbCrLf
            If R.UserPT.Count > 0 Then
                For i = 0 To R.UserPT.Count - 1
                    txt &= R.UserPT(i).X & DIVS & R.UserPT(i).Y & vbCrLf
                Next
            End If
        End If
        If MyVER >= 20.09 Then
            txt &= R.UseCap & vbCrLf
            txt &= R.h1_cap & vbCrLf
            txt &= R.h2_cap & vbCrLf
            txt &= R.L1_cap & vbCrLf
            txt &= R.L2_cap & vbCrLf
        End If
        If MyVER >= 20.11 Then
            txt &= R.CopeTop & vbCrLf
            txt &= R.AngleCope & vbCrLf
            txt &= R.Hcope & vbCrLf
        End If
        If MyVER >= 18.14 Then
            'fgeneralType, fPilesFixed, fabutmentWidth
            txt &= R.GeneralType & vbCrLf
            txt &= R.PilesAreFixed & vbCrLf
            txt &= R.AbutmentWidth & vbCrLf
            ' This writes the count minus one. When there are piles, a blank line, the XML block
            ' and a DAGGER_SYMBOL line follow, so the symbol marks where the multi-line XML ends.
            txt &= R.Piles.Count - 1 & vbCrLf
            If R.Piles.Count > 0 Then
                txt &= " " & vbCrLf
                txt &= R.writePilesXMLString() & vbCrLf
                txt &= DAGGER_SYMBOL & vbCrLf
            End If
        End If
        If MyVER >= 20.08 Then
            txt &= R.Quay_Nx & vbCrLf
            txt &= R.Quay_Ny & vbCrLf
            txt &= R.Quay_TwallExternal & vbCrLf
            txt &= R.Quay_TwallInternal & vbCrLf
            txt &= R.Quay_Tceiling & vbCrLf
            txt &= R.Quay_Tfloor & vbCrLf
        End If

        If MyVER >= 20.07 Then
            ' Infill zones use the same scheme: "-1" when empty, otherwise a blank line, the XML
            ' and DAGGER_SYMBOL.
            txt &= R.InfillZones.Count - 1 & vbCrLf
            If R.InfillZones.Count > 0 Then
                txt &= " " & vbCrLf
                txt &= R.WriteInfillZonesXMLstring() & vbCrLf
                txt &= DAGGER_SYMBOL & vbCrLf
            End If
        End If
        If MyVER >= 20.16 Then
            txt &= R.Blocks.Count - 1 & vbCrLf
            If R.Blocks.Count > 0 Then
                txt &= " " & vbCrLf
                ' The blocks' XML comes from a shared SegmentalBlock method, not from a method on
                ' R.
                txt &= SegmentalBlock.WriteSegmentBlockXMLstring(R.Blocks) & vbCrLf
                txt &= DAGGER_SYMBOL & vbCrLf
            End If
        End If
        Return txt
    End Function

End Module
End Namespace
