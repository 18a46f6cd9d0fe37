' Reads one retaining-wall record out of the text e, starting at offset nST, into R, and returns
' the offset where the next record begins. Fields sit in a fixed order: separated by DIVS within a
' row and by vbCrLf at the end of each row. A single cursor, Dix, moves forward through them in
' that order. Blocks added in later file versions are read only when MyVER reaches their
' threshold; older files get default values for those fields. Once geometry, slope points and the
' shrinkage bar are known, Set_RT_WallPath and Set_RT_Wall_Lines derive wall geometry from R, W
' and MyI, and rebar sets are then either read or built.
Namespace DEEPEX2014
Partial Module MOD_RT_WALL
    Public Function StringToRT_wall(ByRef R As RT_Wall, nST As Integer, ByRef e As String, ByRef W As WallInstance, ByRef DIVS As String, MyVER As Double,
                                    ByRef MyI As ProjectInformation, ByRef Wsec As Wall) As Integer
        Dim S As String, i As Integer, j As Integer, nP As Integer, k As Integer, varBool As Boolean, l As Integer, d1 As Double

        Dim Dix As Integer

        StringToRT_wall = nST
        Dix = nST
        S = e.Substring(nST, 50)
        ' Each field uses the same pattern: find the next separator from Dix, take the text
        ' between, convert it, then step past the text and its one-character separator. Example:
        ' with DIVS ";" and e = "12.5;3;…" at Dix 0, j is 4, S is "12.5", R.B becomes 12.5 and Dix
        ' becomes 5. Up to the backslope block nothing is caught, so a missing separator or bad
        ' number throws to the caller.
        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.B = CDbl(S)
        Dix = Dix + S.Length + 1

        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.H = CDbl(S)
        Dix = Dix + S.Length + 1
        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.Th = CDbl(S)
        Dix = Dix + S.Length + 1
        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.Tk = CDbl(S)
        Dix = Dix + S.Length + 1
        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.Ts = CDbl(S)
        Dix = Dix + S.Length + 1
        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.Tt = CDbl(S)
        Dix = Dix + S.Length + 1
        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.Xh = CDbl(S)
        Dix = Dix + S.Length + 1
        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.Xk = CDbl(S)
        Dix = Dix + S.Length + 1
        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.Xs = CDbl(S)
        Dix = Dix + S.Length + 1
        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.Xt = CDbl(S)
        Dix = Dix + S.Length + 1
        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.Yk = CDbl(S)
        Dix = Dix + S.Length + 1
        ' The last field of a row ends at vbCrLf rather than DIVS, so the cursor advances by 2 to
        ' skip both CR and LF.
        j = e.IndexOf(vbCrLf, Dix)
        S = e.Substring(Dix, j - Dix)
        R.Ys = CDbl(S)
        Dix = Dix + S.Length + 2
        ' The second row holds three flags; CBool accepts "True"/"False" as well as numeric text.
        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.UseBackSlope = CBool(S)
        Dix = Dix + S.Length + 1
        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.UseFrontSlope = CBool(S)
        Dix = Dix + S.Length + 1
        j = e.IndexOf(vbCrLf, Dix)
        S = e.Substring(Dix, j - Dix)
        R.UseKey = CBool(S)
        Dix = Dix + S.Length + 2
        ' The third row holds five integer indices, converted with CInt.
        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.IboTR = CInt(S)
        Dix = Dix + S.Length + 1
        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.iKey1 = CInt(S)
        Dix = Dix + S.Length + 1
        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.iKey2 = CInt(S)
        Dix = Dix + S.Length + 1
        j = e.IndexOf(DIVS, Dix)
        S = e.Substring(Dix, j - Dix)
        R.iTopL = CInt(S)
        Dix = Dix + S.Length + 1
        j = e.IndexOf(vbCrLf, Dix)
        S = e.Substring(Dix, j - Dix)
        R.iTopR = CInt(S)
        Dix = Dix + S.Length + 2
        ' From here on, any exception ends parsing silently: R keeps whatever was filled so far,
        ' and the function returns the cursor at the failing field.
        Try
            'backslope
            j = e.IndexOf(vbCrLf, Dix)
            S = e.Substring(Dix, j - Dix)
            ' The count line stores the upper bound, not the count: nP = 2 means three X;Y rows,
            ' indices 0 to 2. A negative value skips the loop and leaves R.X and R.Y as they were.
            nP = CInt(S)
            Dix = Dix + S.Length + 2
            If nP >= 0 Then
                ReDim Preserve R.X(nP)
                ReDim Preserve R.Y(nP)
                For i = 0 To nP
                    j = e.IndexOf(DIVS, Dix)
                    S = e.Substring(Dix, j - Dix)
                    R.X(i) = CDbl(S)
                    Dix = Dix + S.Length + 1
                    j = e.IndexOf(vbCrLf, Dix)
                    S = e.Substring(Dix, j - Dix)
                    R.Y(i) = CDbl(S)
                    Dix = Dix + S.Length + 2
                Next
            End If
            ' Versions up to 8.061 do not store these five flags, so they are set to defaults
            ' without consuming text. A version strictly between 8.061 and 8.062 matches neither
            ' branch, leaving the flags untouched.
            If MyVER <= 8.061 Then
                R.UseStem = True
                R.UseToe = True
                R.UseHeel = True
                R.DrainBackFace = False
                R.UseDriveAtBackEdge = False
            ElseIf MyVER >= 8.062 Then
                j = e.IndexOf(DIVS, Dix)
                S = e.Substring(Dix, j - Dix)
                R.UseStem = CBool(S)
                Dix = Dix + S.Length + 1

                j = e.IndexOf(DIVS, Dix)
                S = e.Substring(Dix, j - Dix)
                R.UseToe = CBool(S)
                Dix = Dix + S.Length + 1
                j = e.IndexOf(DIVS, Dix)
                S = e.Substring(Dix, j - Dix)
                R.UseHeel = CBool(S)
                Dix = Dix + S.Length + 1
                j = e.IndexOf(DIVS, Dix)
                S = e.Substring(Dix, j - Dix)
                R.UseDriveAtBackEdge = CBool(S)
                Dix = Dix + S.Length + 1
                j = e.IndexOf(vbCrLf, Dix)
                S = e.Substring(Dix, j - Dix)
                R.DrainBackFace = CBool(S)
                Dix = Dix + S.Length + 2
            End If

            ' The shrinkage-bar row (name, diameter, area, spacing, count) exists from 8.069;
            ' older files get the fixed defaults below.
            If MyVER >= 8.069 Then
                j = e.IndexOf(DIVS, Dix)
                S = e.Substring(Dix, j - Dix)
                R.REB_Shrink.Name = S
                Dix = Dix + S.Length + 1

                j = e.IndexOf(DIVS, Dix)
                S = e.Substring(Dix, j - Dix)
                R.REB_Shrink.D = CDbl(S)
                Dix = Dix + S.Length + 1

                j = e.IndexOf(DIVS, Dix)
                S = e.Substring(Dix, j - Dix)
                R.REB_Shrink.Ast = CDbl(S)
                Dix = Dix + S.Length + 1

                j = e.IndexOf(DIVS, Dix)
                S = e.Substring(Dix, j - Dix)
                R.REB_ShrinkS = CDbl(S)
                Dix = Dix + S.Length + 1
                j = e.IndexOf(vbCrLf, Dix)
                S = e.Substring(Dix, j - Dix)
                R.nRshrink = CInt(S)
                Dix = Dix + S.Length + 2

            Else
                R.REB_Shrink.Ast = 1
                R.REB_Shrink.D = 1
                R.REB_Shrink.Name = "N"
                R.REB_ShrinkS = 12
                R.nRshrink = 1
            End If

            ' Derived geometry is built here, after the slope points and shrinkage bar are read
            ' and before the rebar sets. Any failure is swallowed so that the rest of the record
            ' is still read.
            Try
                Call Set_RT_WallPath(R, W, MyI, Project3D)
                Call Set_RT_Wall_Lines(R, W)
            Catch ex As Exception

            End Try
            If MyVER <= 8.061 Then
                ' Old files carry no rebar sets, so one set is made per index up to R.RL's upper
                ' bound, clamped to at least 0. Each set's area is the bar count times the bar
                ' area, e.g. REB_N 4 × Ast 0.2 = 0.8.
                nP = R.RL.GetUpperBound(0)
                If nP <= 0 Then nP = 0
                Call R.ResizeReinforcementSet(nP, True)
                For i = 0 To nP
                    R.RebarSets(i).Use = True
                    R.RebarSets(i).N = 1
                    R.RebarSets(i).Ast = R.REB_N(i) * R.REB(i).Ast
                Next i
            ElseIf MyVER >= 8.062 Then
                j = e.IndexOf(vbCrLf, Dix)
                S = e.Substring(Dix, j - Dix)
                ' As with the slope points, this line is an upper bound. A negative value selects
                ' the fallback below, which builds sets instead of reading them.
                nP = CInt(S)
                Dix = Dix + S.Length + 2
                If nP >= 0 Then
                    Call R.ResizeReinforcementSet(nP, True)
                    For i = 0 To nP
                        j = e.IndexOf(DIVS, Dix)
                        S = e.Substring(Dix, j - Dix)
                        R.RebarSets(i).Use = CBool(S)
                        Dix = Dix + S.Length + 1

                        j = e.IndexOf(DIVS, Dix)
                        S = e.Substring(Dix, j - Dix)
                        R.RebarSets(i).R.Name = S
                        Dix = Dix + S.Length + 1

                        j = e.IndexOf(DIVS, Dix)
                        S = e.Substring(Dix, j - Dix)
                        R.RebarSets(i).R.D = CDbl(S)
                        Dix = Dix + S.Length + 1

                        ' This field is the bar's own area and the next is the set's total area.
                        ' Both must be consumed to stay aligned with the fields that follow.
                        j = e.IndexOf(DIVS, Dix)
                        S = e.Substring(Dix, j - Dix)
                        R.RebarSets(i).R.Ast = CDbl(S)
                        Dix = Dix + S.Length + 1

                        j = e.IndexOf(DIVS, Dix)
                        S = e.Substring(Dix, j - Dix)
                        R.RebarSets(i).Ast = CDbl(S)
                        Dix = Dix + S.Length + 1

                        j = e.IndexOf(DIVS, Dix)
                        S = e.Substring(Dix, j - Dix)
                        R.RebarSets(i).C = CDbl(S)
                        Dix = Dix + S.Length + 1

                        j = e.IndexOf(DIVS, Dix)
                        S = e.Substring(Dix, j - Dix)
                        R.RebarSets(i).N = CDbl(S)
                        Dix = Dix + S.Length + 1

                        j = e.IndexOf(vbCrLf, Dix)
                        S = e.Substring(Dix, j - Dix)
                        ' Space is the last field of each set's row, so the cursor steps over
                        ' vbCrLf next.
                        R.RebarSets(i).Space = CDbl(S)

                        Dix = Dix + S.Length + 2

                        ' The display name is rebuilt from R.REB(i).Name, not from the name just
                        ' read. Replace swaps every "D" or "F" in it for GREEK_PHI, not only the
                        ' first character.
                        If R.REB(i).Name.StartsWith("D") = True Then R.RebarSets(i).R.Name = R.REB(i).Name.Replace("D", GREEK_PHI)
                        If R.REB(i).Name.StartsWith("F") = True Then R.RebarSets(i).R.Name = R.REB(i).Name.Replace("F", GREEK_PHI)
                    Next i
                Else
                    Try
                        ' If R.RL cannot give an upper bound, a single set at index 0 is built.
                        nP = R.RL.GetUpperBound(0)
                    Catch ex As Exception
                        nP = 0
                    End Try

                    Call R.ResizeReinforcementSet(nP, True)
                    For i = 0 To nP
                        R.RebarSets(i).Use = True
                        ' Every built set copies the bar and cover of Wsec's first diaphragm's
                        ' first bottom set. Spacing is that diaphragm's Bf divided by the bar
                        ' count, rounded to 2 places (Bf 10, N 3 gives 3.33), or 12 when the count
                        ' is below 1.
                        R.RebarSets(i).R = Wsec.Diaphragm(0).RSbot(0).R
                        R.RebarSets(i).C = Wsec.Diaphragm(0).RSbot(0).C
                        R.RebarSets(i).N = 1
                        If Wsec.Diaphragm(0).RSbot(0).N >= 1 Then
                            R.RebarSets(i).Space = System.Math.Round(Wsec.Diaphragm(0).Bf / Wsec.Diaphragm(0).RSbot(0).N, 2)
                        Else
                            R.RebarSets(i).Space = 12
                        End If

                        R.RebarSets(i).Ast = R.REB_N(i) * R.REB(i).Ast
                    Next i
                End If
            End If

            ' Concrete and steel material indices form one row from 8.08; older files use index 0
            ' for both.
            If MyVER >= 8.08 Then
                j = e.IndexOf(DIVS, Dix)
                S = e.Substring(Dix, j - Dix)
                R.ConcMatIndex = CInt(S)
                Dix = Dix + S.Length + 1
                j = e.IndexOf(vbCrLf, Dix)
                S = e.Substring(Dix, j - Dix)
                R.ConcSteelIndex = CInt(S)
                Dix = Dix + S.Length + 2

            Else
                R.ConcMatIndex = 0
                R.ConcSteelIndex = 0
            End If
            ' The wall Type is its own row from 9.051, otherwise 0.
            If MyVER >= 9.051 Then
                j = e.IndexOf(vbCrLf, Dix)
                S = e.Substring(Dix, j - Dix)
                R.Type = CInt(S)
                Dix = Dix + S.Length + 2
            Else
                R.Type = 0

            End If
            If MyVER >= 12.73 Then

                ' From 12.73 on, fields are read through GetTextToCharNew, which is given Dix and
                ' the separator that ends the field, instead of the inline IndexOf pattern. The
                ' first flag is kept only to set GeneralType below.
                varBool = CBool(GetTextToCharNew(e, Dix, DIVS))
                R.WidthH = CDbl(GetTextToCharNew(e, Dix, DIVS))
                R.SpaceH = CDbl(GetTextToCharNew(e, Dix, DIVS))
                R.Sact = CDbl(GetTextToCharNew(e, Dix, DIVS))
                R.Spass = CDbl(GetTextToCharNew(e, Dix, vbCrLf))
            Else
                varBool = False
                R.WidthH = 1
                R.SpaceH = 1
                R.Sact = 1
                R.Spass = 1
            End If

            ' GeneralType is 1 only when that flag was read as True. For 18.14 and later it is
            ' read again from the file further down, replacing this value.
            R.GeneralType = 0
            If varBool = True Then
                R.GeneralType = 1
            End If

            ' The user points are cleared first, so a reused R does not keep points from an
            ' earlier record. Unlike nP above, l is a true count: l = 2 reads two X;Y rows.
            R.UserPT.Clear()
            R.useUserPTS = False
            If MyVER >= 17.27 Then
                R.Name = GetTextToCharNew(e, Dix, vbCrLf)
                R.useUserPTS = CBool(GetTextToCharNew(e, Dix, vbCrLf))


                l = CInt(GetTextToCharNew(e, Dix, vbCrLf))
                If l >= 1 Then
                    For i = 0 To l - 1
                        Dim pPT As New Dpoint
                        pPT.X = CDbl(GetTextToCharNew(e, Dix, DIVS))
                        pPT.Y = CDbl(GetTextToCharNew(e, Dix, vbCrLf))
                        R.UserPT.Add(pPT)
                    Next
                End If
            End If

            ' REB_ShrX gets one entry per rebar set. Segment i runs from point i to point i+1 of
            ' R.X/R.Y, so n sets need n+1 points; for example, 3 sets use pairs (0,1), (1,2),
            ' (2,3). An index error stops the loop silently, and the remaining entries are left
            ' unset. REB_C(i) is passed once as is and twice negated.
            Dim UNIT_SYSTEM As Integer = MyI.UnitSystem
            Try
                ReDim Preserve R.REB_ShrX(R.RebarSets.Count - 1)
                nP = R.REB_ShrX.GetUpperBound(0)
                For i = 0 To nP
                    j = i + 1
                    SetNormalLine_Reinforcement(R.REB(i), R.REB_Shrink, R.REB_ShrinkS, R.REB_ShrX(i).X, R.REB_ShrX(i).Y,
                    R.X(i), R.X(j), R.Y(i), R.Y(j), R.REB_C(i), -R.REB_C(i), -R.REB_C(i), UNIT_SYSTEM, MyI)
                Next
            Catch ex As Exception
            End Try
            ' This second renaming pass covers sets built by the fallback branches as well. Only
            ' "D" names are rewritten inside the Nothing check; the shrinkage bar's "F" case is
            ' handled outside it.
            If R.RebarSets Is Nothing = False Then

                nP = R.RebarSets.Count - 1
                For i = 0 To nP
                    If R.REB(i).Name.StartsWith("D") = True Then R.RebarSets(i).R.Name = R.REB(i).Name.Replace("D", GREEK_PHI)
                Next
                If R.REB_Shrink.Name.StartsWith("D") = True Then R.REB_Shrink.Name = R.REB_Shrink.Name.Replace("D", GREEK_PHI)
            End If
            If R.REB_Shrink.Name.StartsWith("F") = True Then R.REB_Shrink.Name = R.REB_Shrink.Name.Replace("F", GREEK_PHI)

            ' Cap data is five single-field rows from 20.09. Older files get defaults only when
            ' UnitSystem is above 1, with L1_cap = B − 3 (B 8 gives 5); otherwise the cap fields
            ' stay as they were.
            If MyVER >= 20.09 Then
                R.UseCap = CBool(GetTextToCharNew(e, Dix, vbCrLf))
                R.h1_cap = CDbl(GetTextToCharNew(e, Dix, vbCrLf))
                R.h2_cap = CDbl(GetTextToCharNew(e, Dix, vbCrLf))
                R.L1_cap = CDbl(GetTextToCharNew(e, Dix, vbCrLf))
                R.L2_cap = CDbl(GetTextToCharNew(e, Dix, vbCrLf))

            Else
                If MyI.UnitSystem > 1 Then
                    R.h1_cap = 2.5
                    R.h2_cap = 2.5
                    R.L1_cap = R.B - 3
                    R.L2_cap = 4
                End If
            End If

            ' Three cope fields, one per row, from 20.11. Blocks are read in this code order, not
            ' in version order, so a 20.11 file holds the cope rows before the 18.14 and 20.08
            ' blocks.
            If MyVER >= 20.11 Then
                R.CopeTop = CBool(GetTextToCharNew(e, Dix, vbCrLf))
                R.AngleCope = CDbl(GetTextToCharNew(e, Dix, vbCrLf))
                R.Hcope = CDbl(GetTextToCharNew(e, Dix, vbCrLf))

            Else
                R.CopeTop = False
            End If
            ' The 18.14 block re-reads GeneralType, then the pile flag, the abutment width and a
            ' presence count. When that count is not negative, an embedded XML text follows.
            If MyVER >= 18.14 Then

                R.GeneralType = CInt(GetTextToCharNew(e, Dix, vbCrLf))
                R.PilesAreFixed = CBool(GetTextToCharNew(e, Dix, vbCrLf))
                R.AbutmentWidth = CDbl(GetTextToCharNew(e, Dix, vbCrLf))
                i = CInt(GetTextToCharNew(e, Dix, vbCrLf))
                If i >= 0 Then

                    Dim i4 As Integer = Dix
                    i4 = i4 + 3
                    ' The XML starts three characters past the cursor. It ends one character
                    ' before the next symbol found by IndexOfGetDaggerSymbol, or, when none is
                    ' found, at the end of the closing </FootingPiles> tag. The cursor then moves
                    ' two characters beyond that end point.
                    Dim i3 As Integer = IndexOfGetDaggerSymbol(e, i4)
                    Dim i5 As Integer
                    If i3 < 0 Then
                        i3 = e.IndexOf("</FootingPiles>", Dix)
                        i3 = i3 + "</FootingPiles>".Length
                        i5 = i3
                    Else
                        i5 = i3 - 1
                    End If
                    S = e.Substring(i4, i5 - i4)
                    Call R.readXMLString(S)
                    Dix = i3 + 2
                End If


            End If
            If MyVER >= 20.08 Then

                ' Quay values are six single-field rows from 20.08. Older files set only the two
                ' wall thicknesses, and only when UnitSystem is above 1.
                R.Quay_Nx = CInt(GetTextToCharNew(e, Dix, vbCrLf))
                R.Quay_Ny = CInt(GetTextToCharNew(e, Dix, vbCrLf))
                R.Quay_TwallExternal = CDbl(GetTextToCharNew(e, Dix, vbCrLf))
                R.Quay_TwallInternal = CDbl(GetTextToCharNew(e, Dix, vbCrLf))
                R.Quay_Tceiling = CDbl(GetTextToCharNew(e, Dix, vbCrLf))
                R.Quay_Tfloor = CDbl(GetTextToCharNew(e, Dix, vbCrLf))


            Else
                If MyI.UnitSystem > 1 Then
                    R.Quay_TwallExternal = 1.2
                    R.Quay_TwallInternal = 1
                End If

            End If
            ' Infill zones are cleared so that old entries never survive. From 20.07 they are read
            ' with the same count, offset and end-marker scheme as the footing piles, ending at
            ' </InfillZones>.
            R.InfillZones.Clear()
            If MyVER >= 20.07 Then

                Dim i3 As Integer = CInt(GetTextToCharNew(e, Dix, vbCrLf))
                If i3 >= 0 Then
                    Dim i4 As Integer = Dix
                    i4 = i4 + 3
                    Dim i5 As Integer = IndexOfGetDaggerSymbol(e, i4)
                    Dim i6 As Integer
                    If i5 < 0 Then
                        i5 = e.IndexOf("</InfillZones>", Dix)
                        i5 = i5 + "</InfillZones>".Length
                        i6 = i5
                    Else
                        i6 = i5 - 1
                    End If
                    S = e.Substring(i4, i6 - i4)
                    Call R.readXMLStringInfillZones(S)
                    Dix = i5 + 2
                End If

            End If
            ' Segment blocks follow the same scheme from 20.16, ending at </SegmentBlocks>. They
            ' are parsed by SegmentalBlock.readXMLStringSegmentBlocks straight into R.Blocks.
            R.Blocks.Clear()
            If MyVER >= 20.16 Then

                Dim i3 As Integer = CInt(GetTextToCharNew(e, Dix, vbCrLf))
                If i3 >= 0 Then
                    Dim i4 As Integer = Dix
                    i4 = i4 + 3
                    Dim i5 As Integer = IndexOfGetDaggerSymbol(e, i4)
                    Dim i6 As Integer
                    If i5 < 0 Then
                        i5 = e.IndexOf("</SegmentBlocks>", Dix)
                        i5 = i5 + "</SegmentBlocks>".Length
                        i6 = i5
                    Else
                        i6 = i5 - 1
                    End If
                    S = e.Substring(i4, i6 - i4)
                    Call SegmentalBlock.readXMLStringSegmentBlocks(S, R.Blocks)
                    Dix = i5 + 2
                End If


            End If

        Catch ex As Exception

        End Try
        ' The returned offset lets the caller go on to the next record. After a swallowed
        ' exception, it points at the start of the field that failed.
        StringToRT_wall = Dix
    End Function

End Module
End Namespace
