' Places reinforcing bars, prestressing strands and stirrups into the section's working arrays:
' ordinary bars go into MyRB, strands into MyRBprestress and stirrups into MyRV. The shape setters
' for rectangles, prestressed squares and circles turn ConcreteSection layer data (bar counts,
' covers, rebars) into coordinates. They pass these to the line and circle generators, which grow
' the target array with ReDim Preserve and append evenly spaced bars. The stirrup builders search
' the bars already in MyRB for the outermost ones, so longitudinal bars have to be placed first.
' Reinforcement_Reset clears only MyRB and leaves strands and stirrups in place.
Namespace DEEPEX2014
Partial Module MOD_ConcreteDetailSection
    Partial Public Class ConcreteDetailedSection
        ''' <summary>
        ''' Appends the bars of a rectangular section to MyRB, centred on x = 0. The cover of the
        ''' first bottom layer sets the horizontal half-span X for every face. Top and bottom layers
        ''' become horizontal rows, and side layers become vertical columns at ±X. RSbot(0) is read
        ''' before the Nothing checks, so RSbot must hold at least one layer.
        ''' </summary>
        Public Sub SetReinforcement_Rectangle(ByRef S As ConcreteSection, ByRef DX1 As Double, ByRef DYTOP As Double, ByRef DYBOT As Double)
            Dim M As Double = 1
            Dim CBASE As Double = S.RSbot(0).C * M
            Dim X, Y As Double
            Dim n As Integer
            Dim i As Integer
            Dim DYINT, dyleft As Double
            ' Every layer shares this half-span. For example, DX1 = 25 and cover 5 give bars from
            ' x = -20 to x = 20.
            X = DX1 - CBASE
            If S.RStop IsNot Nothing Then
                For i = 0 To S.RStop.GetUpperBound(0)
                    n = S.RStop(i).N
                    ' Each top layer sits below DYTOP by its own cover, so deeper layers are given
                    ' larger C values.
                    Y = DYTOP - S.RStop(i).C * M
                    ' A top or bottom layer with a single bar, or with none, is not placed. Only
                    ' rows of two or more bars are generated.
                    If n > 1 Then
                        Add_ReinforcementLine(-X, X, Y, Y, S.RStop(i).R, n, "Top", MyRB, 0)
                    End If
                Next
            End If
            If S.RSbot IsNot Nothing Then
                '√Média parte central
                For i = 0 To S.RSbot.GetUpperBound(0)
                    n = S.RSbot(i).N
                    ' Bottom layers rise above DYBOT by their own cover, mirroring the top layers.
                    Y = DYBOT + S.RSbot(i).C * M
                    If n > 1 Then
                        Add_ReinforcementLine(-X, X, Y, Y, S.RSbot(i).R, n, "Bottom", MyRB, 0)
                    End If
                Next
            End If
            If S.RSleft IsNot Nothing Then
                '√Média parte central
                For i = 0 To S.RSleft.GetUpperBound(0)
                    n = S.RSleft(i).N
                    If n > 1 Then
                        ' Side bars leave out both ends, which belong to the top and bottom rows,
                        ' and share the height in n + 1 equal gaps. For example, DYTOP = 30, DYBOT
                        ' = -30 and n = 2 give DYINT = 20 and bars at y = 10 and y = -10.
                        DYINT = (DYTOP - DYBOT) / (n + 1)
                        Add_ReinforcementLine(-X, -X, DYTOP - DYINT, DYBOT + DYINT, S.RSleft(i).R, n, "Left", MyRB, 0)
                    ElseIf n = 1 Then
                        Dim x1 As Double
                        ' A lone side bar goes at mid-height between DYTOP and DYBOT.
                        dyleft = (DYTOP + DYBOT) * 0.5
                        x1 = -X
                        Add_ReinforcementLine(x1, x1, dyleft, dyleft, S.RSleft(i).R, n, "Left", MyRB, 0)
                    End If
                Next
            End If
            If S.RSright IsNot Nothing Then
                '√Média parte central
                For i = 0 To S.RSright.GetUpperBound(0)
                    n = S.RSright(i).N
                    If n > 1 Then
                        ' Same spacing rule as the left face, mirrored to x = +X. The variable
                        ' dyleft is reused here as the gap.
                        dyleft = (DYTOP - DYBOT) / (n + 1)
                        Add_ReinforcementLine(X, X, DYTOP - dyleft, DYBOT + dyleft, S.RSright(i).R, n, "Right", MyRB, 0)
                    ElseIf n = 1 Then
                        dyleft = (DYTOP + DYBOT) * 0.5

                        Add_ReinforcementLine(X, X, dyleft, dyleft, S.RSright(i).R, n, "Right", MyRB, 0)
                    End If
                Next
            End If

        End Sub
        ''' <summary>
        ''' When one face has bars and the other has none, adds two D6 bars to the empty face. It
        ''' also writes the count and rebar back into S, so the section data matches what was
        ''' placed. At most one branch fires, because after the first one RSbot(0).N is 2 and the
        ''' second test fails.
        ''' </summary>
        Public Sub PlaceMinimumReinforcement_Rectangle(ByRef S As ConcreteSection, ByRef DX1 As Double, ByRef DYTOP As Double, ByRef DYBOT As Double)
            Dim R6 As Rebar = RebarFrom(Rebars, "D6")
            Dim M As Double = 1
            Dim CBASE As Double = S.RSbot(0).C * M
            Dim X, Y As Double
            X = DX1 - CBASE
            If S.RSbot(0).N = 0 And S.RStop(0).N > 0 Then
                S.RSbot(0).N = 2
                S.RSbot(0).R = R6
                ' The bottom cover CBASE sets the offset for both faces, whichever face is filled.
                Y = DYBOT + CBASE
                Add_ReinforcementLine(-X, X, Y, Y, S.RSbot(0).R, 2, "Bottom", MyRB, 0)
            End If
            If S.RSbot(0).N > 0 And S.RStop(0).N = 0 Then
                S.RStop(0).N = 2
                S.RStop(0).R = R6
                Y = DYTOP - CBASE
                Add_ReinforcementLine(-X, X, Y, Y, S.RStop(0).R, 2, "Top", MyRB, 0)
            End If

        End Sub
        ''' <summary>
        ''' Symmetric form of the minimum-bar rule. The section runs from -DY1 to DY1, so the top
        ''' row goes at +Y and the bottom row at -Y, both inset by the bottom cover.
        ''' </summary>
        Public Sub PlaceMinimumReinforcement_Rectangle(ByRef S As ConcreteSection, ByRef DX1 As Double, ByRef DY1 As Double)
            Dim R6 As Rebar = RebarFrom(Rebars, "D6")
            Dim M As Double = 1
            Dim CBASE As Double = S.RSbot(0).C * M
            Dim X, Y As Double
            X = DX1 - CBASE
            Y = DY1 - CBASE
            If S.RSbot(0).N = 0 And S.RStop(0).N > 0 Then
                S.RSbot(0).N = 2
                S.RSbot(0).R = R6

                Add_ReinforcementLine(-X, X, -Y, -Y, S.RSbot(0).R, 2, "Bottom", MyRB, 0)
            End If
            If S.RSbot(0).N > 0 And S.RStop(0).N = 0 Then
                S.RStop(0).N = 2
                S.RStop(0).R = R6

                Add_ReinforcementLine(-X, X, Y, Y, S.RStop(0).R, 2, "Top", MyRB, 0)
            End If
        End Sub
        ''' <summary>
        ''' Places strands symmetrically about the origin into MyRBprestress. nTOP strands go on
        ''' each of the top and bottom rows, and nSIDE strands go on each side. Every strand takes
        ''' its rebar, modulus and ultimate force from RB.
        ''' </summary>
        Public Sub SetReinforcement_PrestressSquare(ByRef S As ConcreteSection, ByRef DX1 As Double, ByRef DY1 As Double, ByRef nTOP As Integer, ByRef nSIDE As Integer, ByRef RB As PrestressedReinforcement)

            Dim CBASE As Double

            Dim i, n As Integer
            Dim X, Y, DYINT As Double
            ' CBASE stays at its default of zero, so strands sit at ±DX1 and ±DY1.
            X = DX1 - CBASE
            Y = DY1 - CBASE

            ' Top and bottom rows share the count nTOP, and a count of 1 places nothing on either
            ' row.
            If nTOP > 0 Then
                n = nTOP
                'Armaduras C
                If n > 1 Then
                    Add_PrestressedReinforcementLine(-X, X, Y, Y, RB, n, "Top", MyRBprestress, 0)
                End If

                If n > 1 Then
                    Add_PrestressedReinforcementLine(-X, X, -Y, -Y, RB, n, "Bottom", MyRBprestress, 0)
                End If
            End If
            'Lados
            If nSIDE > 0 Then
                n = nSIDE
                If n > 1 Then
                    ' Side strands skip the corners and split the full height 2Y into n + 1 gaps.
                    ' For example, Y = 20 and n = 3 give DYINT = 10 and strands at y = -10, 0 and
                    ' 10.
                    DYINT = Y * 2 / (n + 1)
                    Add_PrestressedReinforcementLine(-X, -X, -Y + DYINT, Y - DYINT, RB, n, "Left", MyRBprestress, 0)
                ElseIf n = 1 Then
                    ' A single side strand goes at y = 0, the mid-height of this symmetric
                    ' section.
                    Add_PrestressedReinforcementLine(-X, -X, 0, 0, RB, n, "Left", MyRBprestress, 0)
                End If
                If n > 1 Then
                    DYINT = Y * 2 / (n + 1)
                    Add_PrestressedReinforcementLine(X, X, -Y + DYINT, Y - DYINT, RB, n, "Right", MyRBprestress, 0)
                ElseIf n = 1 Then
                    Add_PrestressedReinforcementLine(X, X, 0, 0, RB, n, "Right", MyRBprestress, 0)
                End If
            End If


        End Sub
        ''' <summary>
        ''' Discards the ordinary bars so that the next placement starts from an empty MyRB.
        ''' MyRBprestress and MyRV are not touched.
        ''' </summary>
        Public Sub Reinforcement_Reset()

            MyRB = Nothing

        End Sub

        ''' <summary>
        ''' Unpacks a ReinforcementLayer into the coordinate overload and appends the bars to MyRB,
        ''' keeping the layer's placement code.
        ''' </summary>
        Public Sub Add_ReinforcementLine(ByRef U As ReinforcementLayer, ByRef GNAME As String)
            Add_ReinforcementLine(U.X1, U.X2, U.Y1, U.Y2, U.R, U.nBars, GNAME, MyRB, U.Placement)
        End Sub
        ''' <summary>
        ''' Uses the layer's geometry and bar count, but takes strand properties from RB and appends
        ''' to MyRBprestress.
        ''' </summary>
        Public Sub Add_PrestressedReinforcementLine(ByRef U As ReinforcementLayer, ByRef GNAME As String, ByRef RB As PrestressedReinforcement)
            Add_PrestressedReinforcementLine(U.X1, U.X2, U.Y1, U.Y2, RB, U.nBars, GNAME, MyRBprestress, U.Placement)
        End Sub
        ''' <summary>
        ''' Same as the layer overload above, but appends to the array the caller supplies instead
        ''' of MyRB.
        ''' </summary>
        Public Sub Add_ReinforcementLine(ByRef U As ReinforcementLayer, ByRef GNAME As String, ByRef RB1() As RebarPositioned)
            Add_ReinforcementLine(U.X1, U.X2, U.Y1, U.Y2, U.R, U.nBars, GNAME, RB1, U.Placement)
        End Sub


        ''' <summary>
        ''' Appends nR bars evenly spaced along the segment from (x1, y1) to (x2, y2), with both
        ''' ends included. RB1 is passed ByRef, so the caller's array itself is grown and the
        ''' existing entries are kept.
        ''' </summary>
        Public Sub Add_ReinforcementLine(ByRef x1 As Double, ByRef x2 As Double, ByRef y1 As Double, ByRef y2 As Double, ByRef RB As Rebar, ByRef nR As Integer, ByRef GNAME As String, ByRef RB1() As RebarPositioned, ByRef MyPlace As Integer)
            Dim n0 As Integer = -1
            Dim i1 As Integer = -1
            If RB1 IsNot Nothing Then
                i1 = RB1.GetUpperBound(0)
                ' The new entries take indexes i1 + 1 through i1 + nR. With a Nothing array, i1
                ' stays -1 and the range starts at 0.
                n0 = i1 + nR
            Else
                n0 = nR - 1
            End If
            ReDim Preserve RB1(n0)

            Dim ni As Integer = 0
            If nR > 1 Then
                For i = (i1 + 1) To n0
                    ni = ni + 1
                    ' Linear interpolation by bar number. For example, x1 = -10, x2 = 10 and nR =
                    ' 3 give x = -10, 0 and 10.
                    RB1(i).X = x1 + (ni - 1) * (x2 - x1) / (nR - 1)
                    RB1(i).Y = y1 + (ni - 1) * (y2 - y1) / (nR - 1)
                    RB1(i).RB = RB
                    RB1(i).GROUP = GNAME
                    RB1(i).PLACEMENT = MyPlace
                Next
            Else
                ' A single bar goes at the start point, and x2 and y2 are ignored.
                RB1(n0).X = x1
                RB1(n0).Y = y1
                RB1(n0).RB = RB
                RB1(n0).GROUP = GNAME
                RB1(n0).PLACEMENT = MyPlace
            End If
        End Sub
        ''' <summary>
        ''' Same interpolation as Add_ReinforcementLine. Each strand also stores the modulus and
        ''' ultimate force from RB alongside its rebar.
        ''' </summary>
        Public Sub Add_PrestressedReinforcementLine(ByRef x1 As Double, ByRef x2 As Double, ByRef y1 As Double, ByRef y2 As Double, ByRef RB As PrestressedReinforcement, ByRef nR As Integer, ByRef GNAME As String, ByRef RB1() As RebarPositioned, ByRef MyPlace As Integer)
            Dim n0 As Integer = -1
            Dim i1 As Integer = -1
            If RB1 IsNot Nothing Then
                i1 = RB1.GetUpperBound(0)
                n0 = i1 + nR
            Else
                n0 = nR - 1
            End If
            ReDim Preserve RB1(n0)

            Dim ni As Integer = 0
            If nR > 1 Then
                For i = (i1 + 1) To n0
                    ni = ni + 1
                    RB1(i).X = x1 + (ni - 1) * (x2 - x1) / (nR - 1)
                    RB1(i).Y = y1 + (ni - 1) * (y2 - y1) / (nR - 1)
                    RB1(i).RB = RB.R
                    RB1(i).Euser = RB.E
                    RB1(i).Pu_strand = RB.Pu
                    RB1(i).GROUP = GNAME
                    RB1(i).PLACEMENT = MyPlace
                Next
            Else
                RB1(n0).X = x1
                RB1(n0).Y = y1
                RB1(n0).RB = RB.R
                RB1(n0).Euser = RB.E
                RB1(n0).Pu_strand = RB.Pu
                RB1(n0).GROUP = GNAME
                RB1(n0).PLACEMENT = MyPlace
            End If
        End Sub

        ''' <summary>
        ''' Appends nR bars equally spaced around a circle of radius R centred at (Xo, Yo). The
        ''' first bar is on the +x axis, and the bars run counter-clockwise.
        ''' </summary>
        Public Sub Add_CircularReinforcement(ByRef R As Double, ByRef Xo As Double, ByRef Yo As Double, ByRef nR As Integer, ByRef RB As Rebar, ByRef GNAME As String, ByRef MyPlace As Integer)
            Dim n0 As Integer = -1
            Dim i1 As Integer = -1
            If MyRB IsNot Nothing Then
                i1 = MyRB.GetUpperBound(0)
                n0 = i1 + nR
            Else
                n0 = nR - 1
            End If
            ReDim Preserve MyRB(n0)

            Dim ni As Integer = i1
            For i = 0 To nR - 1
                ni = ni + 1
                ' Bar i is at angle i·2π/nR. For example, nR = 4 and R = 5 about the origin give
                ' (5, 0), (0, 5), (-5, 0) and (0, -5), within rounding.
                MyRB(ni).X = Xo + R * Math.Cos(i * 2 * Math.PI / nR)
                MyRB(ni).Y = Yo + R * Math.Sin(i * 2 * Math.PI / nR)
                MyRB(ni).RB = RB
                MyRB(ni).GROUP = GNAME
                MyRB(ni).PLACEMENT = MyPlace

            Next
        End Sub
        ''' <summary>
        ''' Circular layout as in Add_CircularReinforcement, written to MyRBprestress with strand
        ''' properties taken from RB.
        ''' </summary>
        Public Sub Add_CircularReinforcementPrestressed(ByRef R As Double, ByRef Xo As Double, ByRef Yo As Double, ByRef nR As Integer, ByRef RB As PrestressedReinforcement, ByRef GNAME As String, ByRef MyPlace As Integer)
            Dim n0 As Integer = -1
            Dim i1 As Integer = -1
            If MyRBprestress IsNot Nothing Then
                i1 = MyRBprestress.GetUpperBound(0)
                n0 = i1 + nR
            Else
                n0 = nR - 1
            End If
            ReDim Preserve MyRBprestress(n0)

            Dim ni As Integer = i1
            For i = 0 To nR - 1
                ni = ni + 1
                MyRBprestress(ni).X = Xo + R * Math.Cos(i * 2 * Math.PI / nR)
                MyRBprestress(ni).Y = Yo + R * Math.Sin(i * 2 * Math.PI / nR)
                MyRBprestress(ni).RB = RB.R
                MyRBprestress(ni).Euser = RB.E
                MyRBprestress(ni).Pu_strand = RB.Pu
                MyRBprestress(ni).GROUP = GNAME
                MyRBprestress(ni).PLACEMENT = MyPlace

            Next
        End Sub
        ''' <summary>
        ''' For circular layers, the layer's RA is the ring radius and X1, Y1 is the centre.
        ''' </summary>
        Public Sub Add_CircularReinforcement(ByRef U As ReinforcementLayer, ByRef GNAME As String)
            Add_CircularReinforcement(U.RA, U.X1, U.Y1, U.nBars, U.R, GNAME, U.Placement)
        End Sub
        Public Sub Add_PrestressedCircularReinforcement(ByRef U As ReinforcementLayer, ByRef GNAME As String, ByRef RB As PrestressedReinforcement)
            Add_CircularReinforcementPrestressed(U.RA, U.X1, U.Y1, U.nBars, RB, GNAME, U.Placement)
        End Sub
        ''' <summary>
        ''' Places each top layer as a ring of bars inside a circle of radius MyR, inset by that
        ''' layer's cover. Bottom and side layers are not read here, apart from RSbot(0).C, so RSbot
        ''' must hold at least one layer.
        ''' </summary>
        Public Sub SetReinforcement_Circular(ByRef S As ConcreteSection, ByRef MyR As Double, ByRef Xo As Double, ByRef Yo As Double)
            Dim M As Double = 1
            Dim CBASE As Double = S.RSbot(0).C * M
            Dim DYINTERMEDIO As Double
            Dim n As Integer
            Dim i As Integer
            Dim DELTAy As Double

            If S.RStop IsNot Nothing Then
                ReDim Preserve S.RStop(S.RStop.GetUpperBound(0))
                For i = 0 To S.RStop.GetUpperBound(0)
                    n = S.RStop(i).N
                    If n = 0 Then
                        ' An empty layer gets six bars by default. This count is local and is not
                        ' written back to S.
                        n = 6
                    End If
                    DELTAy = MyR - S.RStop(i).C * M
                    If n > 1 Then
                        Add_CircularReinforcement(DELTAy, Xo, Yo, n, S.RStop(i).R, "Circular", 0)
                    End If

                Next
            End If

        End Sub
        ''' <summary>
        ''' Places one ring of strands on radius MyRadius, with no cover offset. The strand type
        ''' comes from PrestressedReinforcements, indexed by the section's PrestressBarIndex.
        ''' </summary>
        Public Sub SetPRSReinforcement_Circular(ByRef S As ConcreteSection, ByRef MyRadius As Double, ByRef Xo As Double, ByRef Yo As Double)
            Dim M As Double = 1
            Dim DELTAy As Double
            Dim n As Integer

            n = S.PRS.PrestressSet_NbarsX

            If n = 0 Then
                ' A count of zero defaults to four strands. Unlike the circular rebar default,
                ' this value is stored back into S.PRS.
                n = 4
                S.PRS.PrestressSet_NbarsX = n
            End If
            DELTAy = MyRadius
            If n > 1 Then
                Add_CircularReinforcementPrestressed(DELTAy, Xo, Yo, n, PrestressedReinforcements(S.PRS.PrestressBarIndex), "Circular", 0)
            End If

        End Sub
        ''' <summary>
        ''' Sums the Ast of every bar in MyRB and returns 0 when the array is Nothing or empty.
        ''' Strands in MyRBprestress are not counted.
        ''' </summary>
        Public Function ReturnReinforcementBarTotalArea() As Double
            ReturnReinforcementBarTotalArea = 0
            If MyRB Is Nothing Then
                Exit Function
            End If
            If MyRB.GetUpperBound(0) < 0 Then
                Exit Function
            End If
            For i = 0 To MyRB.GetUpperBound(0)
                ReturnReinforcementBarTotalArea = ReturnReinforcementBarTotalArea + MyRB(i).RB.Ast
            Next
        End Function
        ''' <summary>
        ''' Builds the outer stirrup for the section's shape from S.Type, using S.Rv as the stirrup
        ''' bar. For beams with four stirrup legs, it also adds inner legs at half the stirrup
        ''' half-width. The outer stirrup is built from the bars already in MyRB, so the
        ''' longitudinal bars must be placed first.
        ''' </summary>
        Public Sub SetGeneralShearReinforcementWithUserRebars(ByRef S As ConcreteSection, ByRef ang As Double, ByRef OptSetReinforcement1 As Boolean, ByRef OptConsiderSectionPlacements As Boolean, ByRef SEC_POS As Integer, ByRef IsBeamProb As Boolean)
            Dim M As Double = 1
            Dim b1 As Double
            Dim h1 As Double
            Dim DxA, DxC, d As Double
            Dim N_FLANGE_CONCRETE As Double
            Dim NCOLS As Double
            Dim OptBeam As Boolean = OptSetReinforcement1
            Dim MydxNCONC As Double
            Dim BMETAL As Double
            Dim HMETAL As Double
            DxC = 10

            Select Case S.Type
                Case 0
                    ' Half-width and half-height measured to the bar line, inset by the bottom
                    ' cover. For example, Tw = 30 and C = 4 give b1 = 11.
                    b1 = S.Tw * M / 2 - S.RSbot(0).C * M
                    h1 = S.H * M / 2 - S.RSbot(0).C * M
                    ' A cbase of 0 leaves the x limits at ±b1. The heights passed in are replaced
                    ' inside the callee by the highest and lowest bar in MyRB.
                    AddNewShearReinforcementRectVertical(-b1, b1, h1, -h1, S.Rv, 0)

                    If IsBeam And S.N_stirrup_legs = 4 Then
                        PositionInternalShearReinforcementLegs(S, S.RSbot(0).C * M, -b1 * 0.5, b1 * 0.5, h1, -h1)
                    End If
                Case 4 'Circular
                    ' Diameter handed to the circular stirrup: the section height minus twice the
                    ' cover, plus one top-bar diameter and one stirrup diameter. It needs
                    ' RStop(0).R to be set.
                    h1 = S.H * M - S.RSbot(0).C * 2 * M + S.RStop(0).R.D * M + S.Rv.D * M
                    AddNewShearReinforcementCircular(h1, 0, 0, S.Rv)
                Case 3
                    b1 = S.Tw * M / 2 - S.RSbot(0).C * M
                    h1 = S.H * M / 2 - S.RSbot(0).C * M
                    AddNewShearReinforcementRectVertical(-b1, b1, h1, 0, S.Rv, 0)
                    If IsBeam And S.N_stirrup_legs = 4 Then
                        PositionInternalShearReinforcementLegs(S, S.RSbot(0).C * M, -b1 * 0.5, b1 * 0.5, h1, 0)
                    End If
                Case 2
                    b1 = S.Tw * M / 2 - S.RSbot(0).C * M
                    h1 = S.H * M / 2 - S.RSbot(0).C * M

                    AddNewShearReinforcementRectVertical(-b1, b1, h1, 0, S.Rv, 0)

                    If IsBeam And S.N_stirrup_legs = 4 Then
                        PositionInternalShearReinforcementLegs(S, S.RSbot(0).C * M, -b1 * 0.5, b1 * 0.5, h1, 0)
                    End If
                Case 1

                    b1 = S.Tw * M / 2 - S.RSbot(0).C * M
                    h1 = S.H * M / 2 - S.RSbot(0).C * M
                    AddNewShearReinforcementRectVertical(-b1, b1, h1, 0, S.Rv, 0)
                    If IsBeam And S.N_stirrup_legs = 4 Then
                        PositionInternalShearReinforcementLegs(S, S.RSbot(0).C * M, -b1 * 0.5, b1 * 0.5, h1, 0)
                    End If
                ' Type 5 adds no stirrup.
                Case 5

            End Select



        End Sub
        ''' <summary>
        ''' Appends an empty RebarShear named by its position. For example, with two stirrups
        ''' already present the new one is "Shear rebars 3". Callers then fill MyRV(Count - 1), so
        ''' this must run first.
        ''' </summary>
        Public Sub AddShearReinfocement()
            Dim nv = MyRV.Count
            Dim XXRV As New RebarShear
            XXRV.GROUP = "Shear rebars " & nv + 1
            MyRV.Add(XXRV)


        End Sub


        ''' <summary>
        ''' Adds a stirrup rectangle whose x limits come from the arguments, inset by cbase. Its y
        ''' limits come from the highest and lowest bars found in MyRB. No stirrup is added when
        ''' MyRB is Nothing or empty.
        ''' </summary>
        Public Sub AddNewShearReinforcementRectVertical(ByVal DXL As Double, ByVal DXR As Double, ByVal DYtop As Double, ByVal DYbot As Double, ByRef R As Rebar, ByRef cbase As Double)
            If Me.MyRB Is Nothing Then
                Exit Sub
            ElseIf Me.MyRB.Count = 0 Then
                Exit Sub
            End If
            AddShearReinfocement()
            Dim RBtop, RbBot As RebarPositioned
            Dim maxY, minY As Double
            Dim ii, i As Integer
            If Me.MyRB IsNot Nothing Then
                RBtop = Me.MyRB(0)
                RbBot = Me.MyRB(0)

                maxY = RBtop.Y
                minY = RbBot.Y


                ' A single pass keeps the first bar reached among any tied at the extreme Y, as
                ' the reference bar for that edge.
                For ii = 0 To Me.MyRB.GetUpperBound(0)
                    If Me.MyRB(ii).Y > maxY Then
                        RBtop = Me.MyRB(ii)
                        maxY = Me.MyRB(ii).Y
                    End If
                    If Me.MyRB(ii).Y < minY Then
                        RbBot = Me.MyRB(ii)
                        minY = Me.MyRB(ii).Y
                    End If
                Next

                DYtop = maxY
                DYbot = minY
                DXR = DXR - cbase
                DXL = DXL + cbase
            Else
                DXR = DXR - cbase
                DXL = DXL + cbase
                DYbot = DYbot + cbase
                DYtop = DYtop - cbase
            End If
            Dim NODET, NODEB As New sNodeCl
            NODET.x = DXR
            NODET.y = DYtop
            NODEB.x = DXL
            NODEB.y = DYbot
            Dim cmytop, CMYBOT As Double

            ' Each corner offset passed on is the stirrup diameter plus half the diameter of the
            ' extreme bar at that edge. For example, R.D = 8 and a 20 bar give 18.
            cmytop = R.D + RBtop.d / 2
            CMYBOT = R.D + RbBot.d / 2

            i = Me.MyRV.Count - 1
            SetShearReinforcementRect(MyRV(i), NODET, NODEB, R, cmytop, CMYBOT)

        End Sub
        Public Sub AddNewShearReinforcementCircular(ByRef MyD As Double, ByRef Xc As Double, ByRef Yc As Double, ByRef R As Rebar)
            AddShearReinfocement()
            If MyRB IsNot Nothing Then
                Dim RBDUMMY As RebarPositioned
                RBDUMMY = MyRB(0)
            End If
            SetShearReinforcementCircular(MyRV(Me.MyRV.Count - 1), R, MyD, 36, Xc, Yc)
        End Sub
        ''' <summary>
        ''' Horizontal counterpart of the vertical stirrup. Its x limits come from the rightmost and
        ''' leftmost bars in MyRB, and its y limits come from the arguments unchanged. The new
        ''' RebarShear is added even when MyRB is Nothing.
        ''' </summary>
        Public Sub AddNewShearReinforcementRectHorizontal(ByVal DXL As Double, ByVal DXR As Double, ByVal DYtop As Double, ByVal DYbot As Double, ByRef R As Rebar, ByRef cbase As Double)
            AddShearReinfocement()
            Dim RBtop, RbBot As RebarPositioned
            Dim dxleft, dxright As Double
            Dim ii, i As Integer
            If Me.MyRB IsNot Nothing Then
                RBtop = Me.MyRB(0)
                RbBot = Me.MyRB(0)

                dxleft = RBtop.X
                dxright = RbBot.X


                ' dxleft tracks the largest X and dxright the smallest, despite the names. RBtop
                ' ends up as the rightmost bar and RbBot as the leftmost.
                For ii = 0 To Me.MyRB.GetUpperBound(0)
                    If Me.MyRB(ii).X > dxleft Then
                        RBtop = Me.MyRB(ii)
                        dxleft = Me.MyRB(ii).X
                    End If
                    If Me.MyRB(ii).X < dxright Then
                        RbBot = Me.MyRB(ii)
                        dxright = Me.MyRB(ii).X
                    End If
                Next

                DXR = dxleft
                DXL = dxright

            Else
                ' The cover is applied only when there are no bars to measure.
                DYbot = DYbot + cbase
                DYtop = DYtop - cbase
            End If
            Dim NODER, NODEL As New sNodeCl
            NODER.x = DXR
            NODER.y = DYtop
            NODEL.x = DXL
            NODEL.y = DYbot
            Dim cmytop, CMYBOT As Double

            ' The offsets pair the leftmost bar with cmytop and the rightmost bar with CMYBOT.
            cmytop = R.D + RbBot.d / 2
            CMYBOT = R.D + RBtop.d / 2

            i = Me.MyRV.Count - 1
            SetShearReinforcementRect(MyRV(i), NODER, NODEL, R, cmytop, CMYBOT)

        End Sub

        ''' <summary>
        ''' Builds a stirrup centred on the origin from the half-dimensions DX1 and DY1. The corners
        ''' go at (DX1, DY1) and (-DX1, -DY1), and the offsets come from the stirrup diameter plus
        ''' half of the top and bottom bar diameters. For example, R.D = 10 and Rtop.D = 20 give
        ''' cmytop = 20.
        ''' </summary>
        Public Sub SetShearReinforcementRect(ByRef RV As RebarShear, ByRef DX1 As Double, ByRef DY1 As Double, ByRef R As Rebar,
                                         ByRef Rtop As Rebar, ByRef Rbot As Rebar)
            Dim NODET, NODEB As New sNodeCl
            NODET.x = DX1
            NODET.y = DY1
            NODEB.x = -DX1
            NODEB.y = -DY1
            Dim cmytop, CMYBOT As Double

            cmytop = R.D + Rtop.D / 2
            CMYBOT = R.D + Rbot.D / 2

            SetShearReinforcementRect(RV, NODET, NODEB, R, cmytop, CMYBOT)
        End Sub



    End Class

End Module
End Namespace
