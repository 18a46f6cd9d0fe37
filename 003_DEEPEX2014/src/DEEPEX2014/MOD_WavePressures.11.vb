' Estimates berm geometry on the seaward side of a stage surface and turns it into the berm
' reduction factor for wave run-up. WaveRunUpSetBermDimensions picks the wave side, and when the
' surface check returns False it calls ComputeBermInputs, which scans the seaward polyline in an
' elevation band around still water and picks one berm candidate. WaveRunUp_gamma_Berm then
' combines WaveRunUp_kHBerm_C683 (berm height) and WaveRunUp_kBBerm (berm width) into one factor.
' Each step that has an XML result object also writes its intermediate values to it, so the report
' follows the same order as the calculation.
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_WavePressures
    Partial Public Class WaveAnalysisSettings

        ''' <summary>
        ''' Sums the horizontal lengths of near-flat surface segments (horizontal-to-vertical ratio
        ''' of at least 15) inside the band from ELW - 2 Hmo up to ELW + RuTop. The sum is then
        ''' raised to at least Bb and limited to a quarter of the deep-water wavelength. For
        ''' example, with Tm1_0 = 8 s, C683 = 9.81*64/(2π) ≈ 99.9 and the cap ≈ 25.0, so a 30 m sum
        ''' returns 25.0.
        ''' </summary>
        Public Shared Function WaveRunUp_ComputeLslope_C683(surf As Dpoint(),
                                                ELW As Double, Hmo As Double, Tm1_0 As Double,
                                                RuTop As Double, Bb As Double) As Double

            ' With too few points or no wave data there is no length to measure, so the berm
            ' length alone is returned, never negative.
            If surf Is Nothing OrElse surf.Length < 2 Then Return Math.Max(Bb, 0.0)
            If Hmo <= 0.0 OrElse Tm1_0 <= 0.0 Then Return Math.Max(Bb, 0.0)

            Dim yLow As Double = ELW - 2.0 * Hmo
            ' A negative run-up top is treated as zero, so the band never ends below still water.
            Dim yHigh As Double = ELW + Math.Max(RuTop, 0.0)

            Dim L_slope As Double = 0.0

            For i As Integer = 0 To surf.Length - 2
                Dim p1 = surf(i)
                Dim p2 = surf(i + 1)

                Dim ymin As Double = Math.Min(p1.y, p2.y)
                Dim ymax As Double = Math.Max(p1.y, p2.y)
                ' Segments lying wholly above or below the band add nothing.
                If ymax < yLow OrElse ymin > yHigh Then Continue For

                ' steepness
                Dim dx As Double = p2.x - p1.x
                Dim dy As Double = p2.y - p1.y
                Dim slope As Double
                ' A vertical segment gets a ratio of 0 and a horizontal one gets infinity, so
                ' walls are skipped and flat parts always count.
                If Math.Abs(dx) < 0.000000000001 Then
                    slope = 0.0
                Else
                    Dim m As Double = dy / dx
                    If Math.Abs(m) < 0.000000000001 Then
                        slope = Double.PositiveInfinity
                    Else
                        slope = 1.0 / Math.Abs(m)
                    End If
                End If

                ' Steeper than 1:15 is treated as slope, not berm.
                If slope < 15.0 Then Continue For

                Dim q1 As Dpoint = p1
                Dim q2 As Dpoint = p2

                ' An end outside the band is replaced by the point InterpY returns for the nearest
                ' band edge, so only the part inside the band is measured.
                If q1.Y < yLow OrElse q1.Y > yHigh Then q1 = InterpY(p1, p2, Math.Max(yLow, Math.Min(yHigh, q1.Y)))
                If q2.Y < yLow OrElse q2.Y > yHigh Then q2 = InterpY(p1, p2, Math.Max(yLow, Math.Min(yHigh, q2.Y)))

                L_slope += Math.Abs(q2.X - q1.X)
            Next

            ' Rock manual: C683 = 9.81*Tm1_0^2/(2*PI)
            Dim C683 As Double = 9.81 * Tm1_0 * Tm1_0 / (2.0 * Math.PI)

            ' Rock manual: Lslope ≤ 0.25*C683
            Dim L_cap As Double = 0.25 * C683

            ' at least the berm length, at most the cap
            L_slope = Math.Max(L_slope, Bb)
            ' The cap is applied last, so it wins over Bb when Bb exceeds it.
            L_slope = Math.Min(L_slope, L_cap)

            Return L_slope
        End Function


        ''' <summary>
        ''' Turns the height factor kh and the width factor kb into the berm reduction 1 - kb(1 -
        ''' kh), kept between 0.6 and 1.0. For example, kb = 0.5 and kh = 0.2 give 1 - 0.5*0.8 =
        ''' 0.6. A wide berm at still water (kb = 1, kh = 0) gives 0, which is raised to 0.6. With
        ''' no berm both helpers return 0 and the factor is 1.
        ''' </summary>
        Public Shared Function WaveRunUp_gamma_Berm(ByRef berm As BermResult, ByRef Lberm As Double, ByRef Hmo As Double, ByRef Ru2percent As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double

            ' A) kh first
            Dim z_rel As Double = WaveRunUp_kHBerm_C683(berm, Hmo, Ru2percent, MyXML, MyI)

            ' B) then kb using z_rel
            Dim kB As Double = WaveRunUp_kBBerm(berm, Lberm, MyXML, MyI)

            ' C) final gamma-like factor (Rock Eq. 5.16)
            Dim kB_com As Double = 1.0 - kB * (1.0 - z_rel)

            ' cap (0.6..1.0) and report
            kB_com = Math.Min(kB_com, 1.0)
            ' The lower limit of 0.6 is the most reduction the berm can give.
            kB_com = Math.Max(kB_com, 0.6)

            If MyXML IsNot Nothing Then
                ' The line is reported only when an XML result object is supplied; the value is
                ' returned either way.
                MyXML.Add_SimpleEqual(Mod_Math.GREEK_GAMMA, "b", "1 - kb  (1 - kh) = " & Math.Round(kB_com, 3), " from 0.6 to 1.0")
            End If

            Return kB_com

        End Function

        ''' <summary>
        ''' Width factor kb = B_eff / Lberm. The effective width is first kept between 0 and Lberm,
        ''' so kb stays in 0..1. For example, B_eff = 4 and Lberm = 10 give 0.4, while B_eff = 12
        ''' gives 1.
        ''' </summary>
        Public Shared Function WaveRunUp_kBBerm(berm As BermResult, Lberm As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double

            If Not berm.HasBerm Then Return 0.0
            ' A zero or negative reference length would make the division meaningless, so kb falls
            ' back to 0, meaning no berm effect.
            If Lberm <= 0.0 Then Return 0.0

            Dim B_local As Double = berm.B_eff
            If B_local < 0.0 Then B_local = 0.0
            If B_local > Lberm Then B_local = Lberm

            Dim kb As Double = B_local / Lberm
            If kb < 0.0 Then kb = 0.0
            If kb > 1.0 Then kb = 1.0

            If MyXML IsNot Nothing Then MyXML.Add_TwoParameterMinComma("B", "b", "B", "eff.berm", "L", "berm", Math.Round(B_local, 3), MyI.UnitL)

            If MyXML IsNot Nothing Then MyXML.Add_FractionSimple("k", "b", "B", "b", "L", "berm", Math.Round(kb, 3), " berm factor Eq. 5.17, but limited to 1")

            Return kb

        End Function


        ''' <summary>
        ''' Height factor kh from the berm elevation relative to still water, z_rel, using 0.5 - 0.5
        ''' cos(π·rat). For a berm at or above still water, rat is |z_rel| over the smooth 2%
        ''' run-up; for one below, rat is |z_rel| over 2 Hmo. Both ratios are capped at 1, so kh
        ''' runs from 0 for a berm at still water to 1 for one far from it. For example, z_rel = -1
        ''' and Hmo = 2 give rat = 0.25 and kh ≈ 0.146.
        ''' </summary>
        Public Shared Function WaveRunUp_kHBerm_C683(berm As BermResult, Hmo As Double,
                                         Ru2PercentSmooth As Double,
                                         ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double

            If Not berm.HasBerm Then Return 0.0
            If Hmo <= 0.0 Then Return 0.0
            ' Without a positive run-up the above-water ratio cannot be formed, so kh falls back
            ' to 0 in both branches.
            If Ru2PercentSmooth <= 0.0 Then Return 0.0

            Dim kh As Double

            Dim z_rel_abs As Double = Math.Abs(berm.z_rel)

            If berm.z_rel >= 0.0 Then
                Dim Rdesign As Double = Ru2PercentSmooth
                Dim rat As Double = Math.Min(z_rel_abs / Rdesign, 1.0)
                kh = 0.5 - 0.5 * Math.Cos(Math.PI * rat)
                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("DZ", "rel.berm", Math.Round(z_rel_abs, 3), MyI.UnitL)
                If MyXML IsNot Nothing Then MyXML.Add_FractionSimple("rat", "h", "DZ", "", "R", "u2%smooth", Math.Round(rat, 3), " ")
                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("K", "h", "0.5 - 0.5 cos(" & Mod_Math.GREEK_PI & " rat1) = " & Math.Round(kh, 3), " Eq. 5.18 Rock manual")

            Else
                Dim rat As Double = Math.Min(z_rel_abs / (2.0 * Hmo), 1.0)
                kh = 0.5 - 0.5 * Math.Cos(Math.PI * rat)

                If MyXML IsNot Nothing Then MyXML.Add_FractionSimple("rat", "h", "DZ", "", "2 H", "mo", Math.Round(rat, 3), " ")
                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("K", "h", "0.5 - 0.5 cos(" & Mod_Math.GREEK_PI & " rat1) = " & Math.Round(kh, 3), " Eq. 5.18 Rock manual")
            End If

            ' Ensure bounds
            If kh < 0.0 Then
                ' Because rat is held in 0..1 the cosine formula already stays in 0..1; these
                ' limits only guard against rounding.
                kh = 0.0
                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("K", "h", "0", " liming value")
            End If

            If kh > 1.0 Then
                kh = 1.0
                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("K", "h", "1", " liming value")
            End If

            Return kh

        End Function

        ''' <summary>
        ''' Builds the berm description for the side the waves come from: -1 uses the left surface,
        ''' +1 the right. SingleStageSurfaceAlpha gives the main surface angle and a flag. When the
        ''' flag is True, the result has no berm and only the angle. Otherwise the berm search runs
        ''' on that side's surface and water levels. Any other side value leaves the angle at 0 and
        ''' takes the no-berm path.
        ''' </summary>
        Public Shared Function WaveRunUpSetBermDimensions(ByRef ST As Stage, ByRef g As Double, ByRef MyWaveSide As Integer, ByRef Hmo As Double, ByRef Tm1_0 As Double,
                                                  ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As BermResult

            Dim MainSurfAngle As Double
            Dim IsNotSoffit As Boolean = True
            Dim berm As BermResult = Nothing
            Select Case MyWaveSide
                Case -1
                    IsNotSoffit = MOD_DeepCalculator.SingleStageSurfaceAlpha(MainSurfAngle, ST, True)
                Case +1
                    IsNotSoffit = MOD_DeepCalculator.SingleStageSurfaceAlpha(MainSurfAngle, ST, False)
            End Select
            ' The angle is negated to match the sign convention used in this module.
            MainSurfAngle *= -1.0 ' must change sing, as in this module the angles are not seaward slope positive
            'Copy surface slope angle
            If IsNotSoffit Then
                berm.HasBerm = False
                berm.AlphaMain = MainSurfAngle
                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("Surface angle " & Mod_Math.GREEK_ALPHA, "sur", Math.Round(Mod_Math.DEG(berm.AlphaMain), 3), " deg")
            Else

                Dim ELW_left As Double = ST.Water.Z
                Dim ELW_right As Double = ST.Water.Zexc
                ' Both water levels start from the stage water data and are handed to
                ' GetLeftRightWaterElev together with the left surface x before they are used.
                ST.GetLeftRightWaterElev(ELW_left, ELW_right, ST.GetSurfaceELleftX())

                ' Determine Berm Dimensions L and z for the wave run-up
                berm = ComputeBermInputs(ST.SurfaceL, ST.SurfaceR, ELW_left, ELW_right, Hmo, Tm1_0, MyWaveSide, ST.WallBottomActive, g, MyXML, MyI)
                ' In this branch the main angle comes from ComputeBermInputs, not from
                ' MainSurfAngle.
                berm.HasBerm = True

                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("Berm found on wave side main " & Mod_Math.GREEK_ALPHA, "sur", Math.Round(Mod_Math.DEG(berm.AlphaMain), 3), " deg")
                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("Berm B", "eff", Math.Round(berm.B_eff, 3), MyI.UnitL)
                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual(("Mean berm elevation Z"), "berm", Math.Round(berm.z_berm, 3), MyI.UnitL)
                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("Foreslope percent p", "slope", Math.Round(berm.ForeshoreSlopePct, 3), "%")
            End If


            Return berm
        End Function

        ''' <summary>
        ''' Searches the seaward surface for the berm closest to still water. The seaward polyline
        ''' is cut to an elevation band around still water. Each segment in the band is scored:
        ''' flatter than 1:15 counts at full horizontal length, 1:9 to 1:15 counts at a linear
        ''' share, and steeper segments are dropped. The segment whose mid-elevation is nearest to
        ''' still water gives B_eff, z_berm and z_rel. The foreshore slope and main slope angle are
        ''' set even when no berm is found.
        ''' </summary>
        Public Shared Function ComputeBermInputs(
SurfaceL() As Dpoint, SurfaceR() As Dpoint,
ELW_Left As Double, ELW_Right As Double,
Hmo As Double, Tm1_0 As Double, WaveDirection As Integer, Stage_WallBottomActive As Double, ByRef g As Double,
ByRef MyXML As MyXML_Result,
ByRef MyI As ProjectInformation
) As BermResult

            ' --------------------------
            ' Pick seaward surface and elevations
            ' --------------------------
            Dim surf() As Dpoint
            Dim eleW As Double
            Dim ySurfaceAtSeaward As Double

            ' For waves from the left, the seaward end of the left surface is its last point; for
            ' waves from the right, it is the first point of the right surface.
            If WaveDirection = -1 Then
                surf = SurfaceL
                eleW = ELW_Left
                ySurfaceAtSeaward = SurfaceL(UBound(SurfaceL)).Y
            Else
                surf = SurfaceR
                eleW = ELW_Right
                ySurfaceAtSeaward = SurfaceR(0).Y
            End If

            Dim eleLow As Double = eleW - 1.5 * Hmo
            ' not lower than edge elevation = Left = the first point = LOWER elevation

            If WaveDirection < 0 Then eleLow = Math.Max(eleLow, surf(0).Y) Else eleLow = Math.Max(eleLow, surf(surf.GetUpperBound(0)).Y)

            Dim eleUp As Double = eleW + 1.6 * Hmo ' rough estimate good enough to include near-SWL geometry.

            Dim swlX As Double = FindSWLCrossingX(surf, eleW)

            If MyXML IsNot Nothing Then
                MyXML.Add_SimpleText("Calculate equivalent berm dimensions for wave runup and impact force calculations:")
                MyXML.Add_TwoParameterSubtract("y", "low", "EL", "water", "1.5 H", "mo", Math.Round(eleLow, 3), MyI.UnitL & " but not below edge elevation")

                MyXML.Add_TwoParameterAdd("y", "high", "EL", "water", "1.6 H", "mo", Math.Round(eleUp, 3), MyI.UnitL & " rough estimate")
                MyXML.Add_SimpleEqual("x", "swl", Math.Round(swlX, 3), MyI.UnitL & " intersection x to surface for water elevation")
            End If

            ' --------------------------
            ' Extract clipped segments from the seaward slope only
            ' --------------------------
            Dim windowSegments = ExtractWindowSegments(surf, eleLow, eleUp)

            Dim cand As New List(Of Tuple(Of Double, Double, Double)) ' (bEff, bElev, w)

            For Each seg As Tuple(Of Dpoint, Dpoint) In windowSegments

                Dim slopeH_over_V As Double
                Dim bLen As Double

                If seg.Item1.Y = seg.Item2.Y Then
                    slopeH_over_V = 1000.0
                    bLen = Math.Abs(seg.Item2.X - seg.Item1.X)
                Else
                    slopeH_over_V = SlopeRatio(seg.Item1, seg.Item2)
                    ' For sloping segments, HorizontalLength is given the band limits, so the
                    ' measured length depends on the band and not only on the endpoints.
                    bLen = HorizontalLength(seg.Item1, seg.Item2, eleLow, eleUp) ' includes decline and counts as berm
                End If

                If bLen <= 0.0 Then Continue For

                ' The candidate elevation is the midpoint of the whole segment, not of its part
                ' inside the band.
                Dim bElev As Double = 0.5 * (seg.Item1.Y + seg.Item2.Y)

                Dim bEff As Double = 0.0

                If slopeH_over_V >= 15.0 Then
                    bEff = bLen
                ElseIf slopeH_over_V >= 9.0 Then
                    ' Between 1:9 and 1:15 the effective width grows linearly. For example, H/V =
                    ' 12 gives factor 0.5, so half the horizontal length counts.
                    Dim factor As Double = (slopeH_over_V - 9.0) / (15.0 - 9.0)
                    factor = Math.Max(0.0, Math.Min(1.0, factor))
                    bEff = factor * bLen
                Else
                    Continue For
                End If

                ' --------------------------
                ' Candidate selection: prefer the berm elevation nearest to ELW
                ' --------------------------
                Dim w As Double = 1.0 / (1.0 + Math.Abs(bElev - eleW))
                cand.Add(Tuple.Create(bEff, bElev, w))

            Next

            ' --------------------------
            ' berm dimensions + result construction
            ' --------------------------
            Dim result As New BermResult()
            result.HasBerm = False

            If cand.Count > 0 Then

                ' Sorting by weight in descending order puts the candidate nearest to still water
                ' first, whatever its width. List.Sort is not stable, so among equal weights the
                ' pick does not follow surface order.
                cand.Sort(Function(a, b) b.Item3.CompareTo(a.Item3))

                Dim bEff As Double = cand(0).Item1
                Dim bElev As Double = cand(0).Item2

                Dim C683 As Double = g * Tm1_0 * Tm1_0 / (2.0 * Math.PI)
                Dim L_cap As Double = 0.25 * C683

                ' The same quarter-wavelength cap as in WaveRunUp_ComputeLslope_C683, here using
                ' the supplied g.
                If bEff > L_cap Then bEff = L_cap

                If MyXML IsNot Nothing Then
                    MyXML.Add_FractionTwoByOne(
                    "L", "0", "g", "", "", "T", "m1_0", "2",
                    "2" & Mod_Math.GREEK_PI, "", "", Math.Round(C683, 3), MyI.UnitL
                    )
                    MyXML.Add_TwoParameterMultiply("L", "cap", "0.25", "", "L", "0", Math.Round(L_cap, 3), MyI.UnitL)
                End If

                result.B_eff = bEff
                result.B_rel = If(Hmo > 0.0, bEff / Hmo, 0.0)
                result.z_berm = bElev

                ' A positive z_rel means the berm lies above still water; its sign chooses the
                ' branch in WaveRunUp_kHBerm_C683.
                result.z_rel = bElev - eleW
                result.HasBerm = True

            End If

            ' The foreshore slope is taken around the still-water crossing and is stored as a
            ' percent of absolute rise over run.
            result.ForeshoreSlopePct = 100.0 * Math.Abs(LocalSlopeAroundX(surf, swlX, EstimateWindowX(Hmo, surf)))

            result.AlphaMain = EstimateMainSeawardSlopeAngle(surf, eleLow, eleW, WaveDirection)

            Return result
        End Function

        ''' <summary>
        ''' Returns the x where the polyline first meets the water level, interpolated linearly
        ''' along the segment. For example, a segment from y = 2 to y = 6 with ELW = 3 gives t =
        ''' 0.25. A segment lying exactly at the water level returns its first x. If no segment
        ''' reaches the level, the x of the point with the nearest elevation is returned, and the
        ''' earliest such point wins a tie.
        ''' </summary>
        Private Shared Function FindSWLCrossingX(surf() As Dpoint, ELW As Double) As Double

            For i As Integer = 0 To UBound(surf) - 1

                Dim y1 = surf(i).Y
                Dim y2 = surf(i + 1).Y
                If (y1 - ELW) * (y2 - ELW) <= 0.0 Then
                    Dim t As Double = 0.0
                    Dim dy As Double = (y2 - y1)
                    If Math.Abs(dy) > 0.0 Then t = (ELW - y1) / dy
                    Return surf(i).X + t * (surf(i + 1).X - surf(i).X)
                End If
            Next

            Dim kBest As Integer = 0
            Dim dBest As Double = Double.MaxValue
            For k As Integer = 0 To UBound(surf)
                Dim d = Math.Abs(surf(k).Y - ELW)
                If d < dBest Then
                    dBest = d
                    kBest = k
                End If
            Next
            Return surf(kBest).X
        End Function

        ''' <summary>
        ''' Keeps whole segments that touch the band; they are not clipped here, so later steps must
        ''' limit lengths themselves.
        ''' </summary>
        Private Shared Function ExtractWindowSegments(
surf() As Dpoint, y_low As Double, y_high As Double
) As List(Of Tuple(Of Dpoint, Dpoint))

            Dim segs As New List(Of Tuple(Of Dpoint, Dpoint))
            For i As Integer = 0 To UBound(surf) - 1
                Dim p1 As Dpoint = surf(i)
                Dim p2 As Dpoint = surf(i + 1)
                If SegmentIntersectsYBand(p1, p2, y_low, y_high) Then
                    segs.Add(Tuple.Create(p1, p2))
                End If
            Next
            Return segs
        End Function

        Private Shared Function SegmentIntersectsYBand(
p1 As Dpoint, p2 As Dpoint, y1 As Double, y2 As Double
) As Boolean
            Dim yA As Double = Math.Min(p1.Y, p2.Y)
            Dim yB As Double = Math.Max(p1.Y, p2.Y)
            ' This is an overlap test with inclusive edges, so a segment that only touches a band
            ' limit is still kept.
            Return Not (yB < y1 OrElse yA > y2)
        End Function

    End Class

End Module
End Namespace
