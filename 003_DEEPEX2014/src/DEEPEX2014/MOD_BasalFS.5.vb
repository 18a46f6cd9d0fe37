Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_UnitConversions
Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_BasalFS

    ''' <summary>
    ''' Computes settlements for stage MyN of the wall whose index is Windex. Stage-dependent arrays
    ''' such as MyW.dx and MyW.RES.M are read at column MyN, and SP(i).IsActive is queried by stage
    ''' number. Results are written into ST.SETTL_* fields, and the text report is appended to
    ''' tempECHO. ST.SETTL_Calculated ends True only when the whole calculation runs without an
    ''' exception. Wall rows are expected to run from the top down, because the integration heights
    ''' are EL(i) - EL(i+1).
    ''' </summary>
    Public Sub STORER_SETTLEMENTS(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef ST As Stage,
                ByRef SP As List(Of Support), ByVal MyB As Boring, ByRef Windex As Integer, ByVal MyU As Integer,
                ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As General_SoilCode, ByRef DS1 As DesignSection, ByVal UseCustomLineMode As Boolean,
                ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyWinst As WallInstance, ByRef dsindex As Integer, ByRef P3 As Project3D_Deep)
        ' A. Local Variables and initialization
        ' RZsurface: Elevation of retained surface
        ' RZbase: Elevation of excavated surface
        ' iSur: Index in surface array at the retained surface
        ' iAtRZSurface: Index in wall elevation array at the retained surface
        ' iAtmax: Index to wall deflection at the maximum concave displacement
        ' RZinflection: Distance to the inflection point of the concave settlement profile
        ' Hexc: Excavation height
        ' Hsprandel: Height for sprandel portion calculations
        Dim RZsurface, RZbase, Hexc, H1, H2, Hp, Hsprandel, MyE, Umoved, DTemp As Double
        Dim RZinflection, Dc As Double
        Dim iAtmax As Integer

        Dim dir, n_Entry, iSur, MyRow, iAtRZSurface, iTop, iEx_X_Surface As Integer

        Dim n_Supports, MyRZbase, i, j, jj As Integer
        ' OptCantilever: no support of this wall is active in this stage
        ' Aincr: a support of this wall was active in an earlier stage and has been removed since
        Dim OptCantilever As Boolean
        ' Stays False unless the removal scan below finds a support that was active at an earlier
        ' stage and inactive at a later stage up to MyN. The value later selects the
        ' supports-removed equations and factor.
        Dim Aincr As Boolean = False

        Dim Pay_Boone_Area, Total_Horizontal_Area, Concave_Pay_Boone_Area, DxPos1, TempUMoved, Atm As Double
        Dim Hmax, Hsoil, Wshear, ThetaMax, Vstoker, Davg, Dv_Sprandel_Max As Double
        Dim a_Simp, b_Simp, OVCR, OVCR_1, Avs1, Avc1, DOld As Double
        Dim SoilPegN, SoilPegSum, sumY, sumDpi, sumDcast, PayBoone As Double

        Dim vs As Double
        Dim vc As Double

        Dim MyDsprandel, MyAT As Double
        Dim DwallL() As Double
        Dim Bench() As Double

        ' Set up user defined displacements analysis (Wall Displacement Analysis)
        If UseCustomLineMode = True Then
            ' In custom-line mode, the first layer line of the design section generates an
            ' equivalent boring at the wall's x position for this stage. This runs before the soil
            ' lookups further down that take MyB.
            DS1.LayerLines(0).GenerateEquivalentBoringAtX(MyN, MyW.RES.x, DS1, MyB, MySoils, P3)
        End If

        ' Atmospheric pressure in project units
        Dim Pa As Double = 2.1153444676409188
        ' For MyU = 2, the conversion on the following lines multiplies by UnitConvert(1).S /
        ' UnitConvert(1).S = 1, so Pa stays 101.325. Units below 2 keep the initial constant.
        ' Higher units rescale 101.325 by the ratio of stress conversion factors.
        If MyU = 2 Then Pa = 101.325
        If Not MyU < 2 Then
            Pa = 101.325
            Pa = Pa * UnitConvert(1).S / UnitConvert(MyU - 1).S
        End If

        ' The active wall top and bottom are cached once. The top serves as the moment reference
        ' for the force resultant and as the upper bench limit. The bottom gives the sprandel
        ' height when the toe moves.
        Dim WallTopActive As Double = ST.WallTopActive
        Dim WallBottomActive As Double = ST.WallBottomActive

        ' B. Find wall top, base and surface elevations
        ST.SETTL_Calculated = False
        ST.SETTL_AVX = 0
        ST.SETTL_AVY = 0 '                      Vertical area per meter along wall
        ST.SETTL_DxSurface = 0
        ST.SETTL_Ahc = 0 '                      Concave hi area per meter along wall
        ST.SETTL_Avc = 0 '                      Concave vi area per meter along wall
        ST.SETTL_Ahs = 0 '                      Sprandel hi area per meter along wall
        ST.SETTL_Avs = 0
        ' The last point of the left surface and the first point of the right surface are the two
        ' ground levels next to the wall. Example: left at 10 and right at 4 gives Hexc = 6,
        ' RZsurface = 10, RZbase = 4 and dir = -1, so soil is retained on the left.
        iSur = ST.SurfaceL.GetUpperBound(0)
        Hexc = Abs(ST.SurfaceL(iSur).Y - ST.SurfaceR(0).Y)

        H1 = Hexc
        Hsprandel = Hexc
        RZsurface = Math.Max(ST.SurfaceL(iSur).Y, ST.SurfaceR(0).Y)
        RZbase = Math.Min(ST.SurfaceL(iSur).Y, ST.SurfaceR(0).Y)
        If ST.SurfaceL(iSur).Y > ST.SurfaceR(0).Y Then
            dir = -1
        ElseIf ST.SurfaceL(iSur).Y < ST.SurfaceR(0).Y Then
            dir = 1
        End If

        ' With equal levels there is no excavation, and dir would stay 0, matching neither the -1
        ' nor the +1 branch used below.
        If Hexc = 0 Then Exit Sub

        ' C. Obtain wall deflections
        Try
            ' DwallL holds the deflection column for this stage. The right-side branch overwrites
            ' it with negated values so that both sides can be treated as positive toward the
            ' excavation.
            ReDim DwallL(MyW.dx.GetUpperBound(0))
            For i = 0 To DwallL.GetUpperBound(0)

                DwallL(i) = MyW.dx(i, MyN)

            Next
        Catch ex As Exception

        End Try

        ' Check whether the wall has active supports in this stage
        Try
            ' The wall counts as cantilever unless at least one support attached at either end to
            ' this wall is active in stage MyN. An empty support list or any exception also leaves
            ' it cantilever.
            OptCantilever = True
            n_Supports = SP.Count - 1
            If n_Supports < 0 Then
                OptCantilever = True
            Else
                For i = 0 To n_Supports
                    If ((SP(i).WallIndex = Windex) Or (SP(i).WallIndexEnd = Windex)) Then
                        If (SP(i).IsActive(MyN) = True) Then
                            OptCantilever = False
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            OptCantilever = True
        End Try

        ' Check whether supports of this wall have been removed
        If OptCantilever = False Then
            ' For a supported wall, the scan looks for a stage j <= MyN where an attached support
            ' was active, followed by a stage jj in j..MyN where it is inactive. Reaching
            ' SupportRemoved marks that case.
            Try
                For i = 0 To SP.Count - 1
                    If ((SP(i).WallIndexEnd = Windex) Or (SP(i).WallIndex = Windex)) Then
                        For j = 0 To MyN
                            If (SP(i).IsActive(j) = True) Then
                                For jj = j To MyN
                                    If SP(i).IsActive(jj) = False Then
                                        GoTo SupportRemoved
                                    End If
                                Next
                            End If
                        Next
                        ' The outer loop exits after the first support attached to this wall has
                        ' been checked, so only that support decides Aincr.
                        Exit For
SupportRemoved:
                        Aincr = True
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try
        End If

        'D. Index in wall elevation array at the retained surface
        iAtRZSurface = Find_iAtEL(MyW, RZsurface)
        ' The elevation search result is clamped to row 0 so that it can be used directly as an
        ' array index.
        iAtRZSurface = Math.Max(iAtRZSurface, 0)

        Try


            If OptRecordXML Then MyXML.Add_SimpleText("Estimate surface settlements using Boone semiempirical method:")

            ' When a spring (non-linear) analysis exists and Clough mode is not requested, volumes
            ' come from the actual wall deflections. That path then jumps to Endd, past the
            ' empirical equations.
            If ST.SpringIsCalculated Then
                If ST.SETTL_Spring_Clough = False Then

                    tempECHO += MySpaceS & "* CALCULATE DISPLACEMENT VOLUMES, BASED ON WALL DISPLACEMENTS FROM NON-LINEAR ANALYSIS" & vbNewLine

                    If OptRecordXML Then MyXML.Add_SimpleText("Horizontal displacement volumes are calculated from non-linear analysis wall displacements.")

                    ' iTop is the last row, i.e. the deepest node or wall toe. iAtmax starts at
                    ' the retained-surface row until the concave scan finds a later peak.
                    iTop = MyW.dx.GetUpperBound(0)
                    iAtmax = iAtRZSurface
                    If dir = -1 Then
                        'D2. Presumed Settlement Volume Properties, Left side
                        'D2.1 index to wall base 
                        ' It is assumed to be the first point below the excavated surface 
                        ' with negative wall movements
                        MyRZbase = MyW.dx.GetUpperBound(0)
                        For i = 0 To MyW.dx.GetUpperBound(0)
                            If MyW.RES.EL(i) <= RZbase Then
                                If (Math.Round(MyW.dx(i, MyN), P3.GeneralInfo.RoundDX - 1) <= 0) Then
                                    MyRZbase = i
                                    Exit For
                                Else
                                End If
                            End If
                        Next
                        'D2.2 Wall deflection at the surface

                        Try
                            ' Find_iSur gives the row used as the surface reference for the
                            ' displacement. On failure, the row falls back to 0.
                            iEx_X_Surface = Find_iSur(MyW, ST)
                        Catch ex As Exception
                            iEx_X_Surface = 0
                        End Try
                        iEx_X_Surface = Math.Max(iEx_X_Surface, 0)

                        ' H1 is the height from that row down to the base row. It later limits how
                        ' far the settlement profile extends from the wall (SETTL_DsF x H1).
                        H1 = MyW.RES.EL(iEx_X_Surface) - MyW.RES.EL(MyRZbase)
                        MyE = (MyW.dx(iEx_X_Surface, MyN))
                        ST.SETTL_DxSurface = MyE
                        tempECHO += MySpaceS & "* Horizontal displacement at ground surface (from NL analysis) dx.surface= " & Math.Round(MyE, 3) & P3.GeneralInfo.UnitD & vbNewLine

                        'D2.3 Sprandel area below excavation due to base movements
                        Pay_Boone_Area = MyW.dx(iAtRZSurface, MyN) * (MyW.RES.EL(iAtRZSurface) - MyW.RES.EL(MyRZbase)) / 2
                        tempECHO += MySpaceS & "* Estimated sprandel area Ahs1 below excavation due to base movements = dx.Excavation x (Elexcavation - ELbasewall) /2" _
                         & " = 0.5 x " & Math.Round(MyW.dx(iAtRZSurface, MyN), 5) & "(" & Math.Round(MyW.RES.EL(iAtRZSurface), 3) & " - " & Math.Round(MyW.RES.EL(MyRZbase), 3) & ")" _
                         & "= " & Math.Round(Pay_Boone_Area, 3) & P3.GeneralInfo.UnitD & " x " & P3.GeneralInfo.UnitL & vbNewLine


                        ' m is the slope of that triangle's edge, so the straight line equals
                        ' dx(iAtRZSurface) at the surface row and reaches zero at the base row.
                        Dim m As Double = (MyW.dx(iAtRZSurface, MyN) / (MyW.RES.EL(iAtRZSurface) - MyW.RES.EL(MyRZbase)))

                        Concave_Pay_Boone_Area = 0
                        Total_Horizontal_Area = 0
                        For i = iAtRZSurface To MyRZbase - 1
                            Dim DX1 As Double
                            Dim DX2 As Double
                            ' DX1 and DX2 are how far the wall deflection bulges beyond the
                            ' straight line at the segment ends. Example: surface dx = 10 at EL 0
                            ' and base at EL -10 give m = 1. At EL -5 the line is 10 - 1 x 5 = 5,
                            ' so a wall dx of 8 gives a bulge of 3.
                            DX1 = MyW.dx(i, MyN) - (MyW.dx(iAtRZSurface, MyN) - m * (MyW.RES.EL(iAtRZSurface) - MyW.RES.EL(i)))
                            DX2 = MyW.dx(i + 1, MyN) - (MyW.dx(iAtRZSurface, MyN) - m * (MyW.RES.EL(iAtRZSurface) - MyW.RES.EL(i + 1)))
                            ' The trapezoid rule integrates the bulge into the concave area and
                            ' the raw deflection into the total area over the same segments.
                            Concave_Pay_Boone_Area += ((DX1 + DX2) * (MyW.RES.EL(i) - MyW.RES.EL(i + 1))) / 2
                            Total_Horizontal_Area += ((MyW.dx(i, MyN) + MyW.dx(i + 1, MyN)) * (MyW.RES.EL(i) - MyW.RES.EL(i + 1))) / 2
                            ' iAtmax and DxPos1 move to the lower node of every segment whose
                            ' bulge does not shrink. They end at the last such segment, which
                            ' serves as the depth of the concave peak. DxPos1 stays 0 if no
                            ' segment qualifies.
                            If DX2 >= DX1 Then

                                DxPos1 = DX2
                                iAtmax = i + 1
                            End If
                        Next

                        tempECHO += MySpaceS & "* Concave displacement volume below excavation Ahc1 = Ahtotal - Ahs1 = " & Math.Round(Concave_Pay_Boone_Area, 3) & P3.GeneralInfo.UnitD & " x " & P3.GeneralInfo.UnitL & vbNewLine
                        If OptRecordXML Then
                            MyXML.Add_SimpleEqual(Mod_Math.GREEK_DELTA, "x.surface", Math.Round(MyE, P3.GeneralInfo.RoundDX), P3.GeneralInfo.UnitD & " horizontal displacement at retained surface El.")
                            MyXML.Add_ThreeParameterMerge("A", "hs1", Mod_Math.GREEK_DELTA, "x.Exc", "", "(", "", "EL", "exc", "", "-", "EL", "base", "", ")", Math.Round(Pay_Boone_Area, 3), P3.GeneralInfo.UnitD & " x " & P3.GeneralInfo.UnitL & " estimated sprandel area due to wall base movements.")
                            MyXML.Add_TwoParameterSubtract("Concave displacement below excavation A", "hc1", "A", "h.total", "A", "hs1", Math.Round(Concave_Pay_Boone_Area, 3), P3.GeneralInfo.UnitD & " x " & P3.GeneralInfo.UnitL)
                        End If


                        'D2.4 Set displacement at wall base
                        Umoved = MyW.dx(iTop, MyN)

                        If OptRecordXML Then MyXML.Add_SimpleEqual("Wall toe (base) movement " & Mod_Math.GREEK_DELTA, "x.Toe", Math.Round(Umoved, P3.GeneralInfo.RoundDX), P3.GeneralInfo.UnitD)

                        'D2.5 Add a volume below the bottom of the wall if the bottom movement meets the surface displacement line
                        DTemp = 0

                        ' A toe moving toward the excavation adds a triangular volume below the
                        ' wall. Its height TempUMoved is the depth below the toe where
                        ' displacement is taken to reach zero.
                        If Umoved > 0 Then
                            If Umoved < DxPos1 And Not iAtmax = iTop Then

                                ' The straight line from the peak bulge down to the toe movement
                                ' is extended until it hits zero. Example: DxPos1 = 6, toe
                                ' movement 2, peak 8 above the toe: m = 0.5, 6 / 0.5 - 8 = 4 below
                                ' the toe. The result is capped at 2 x Hexc.
                                m = (DxPos1 - Umoved) / (MyW.RES.EL(iAtmax) - MyW.RES.EL(iTop))
                                TempUMoved = DxPos1 / m - (MyW.RES.EL(iAtmax) - MyW.RES.EL(iTop))
                                Atm = TempUMoved
                                TempUMoved = Math.Min(TempUMoved, 2 * Hexc)
                                tempECHO += MySpaceS & "* Wall toe moves less than the maximum displacement calculate H1 = " & Math.Round(TempUMoved, 3) & vbNewLine

                                If OptRecordXML Then
                                    MyXML.Add_FractionTwoByOne("displacement slope m", "base", Mod_Math.GREEK_DELTA, "c.max", "", " - " & Mod_Math.GREEK_DELTA, "x.Toe", "", _
                                                            Math.Round(MyW.RES.EL(iAtmax), 3) & P3.GeneralInfo.UnitL & " - " & Math.Round(MyW.RES.EL(iTop), 3) & P3.GeneralInfo.UnitL, "", "", Math.Round(m, 6), "")
                                    MyXML.Add_GenericEquations("H", "1", New String() {MyXML.Return_TwoParameterFraction("", Mod_Math.GREEK_DELTA, "cMax", "m", "base"), "-" & Math.Round(MyW.RES.EL(iAtmax), 3) & P3.GeneralInfo.UnitL & " - " & Math.Round(MyW.RES.EL(iTop), 3) & P3.GeneralInfo.UnitL}, Math.Round(Atm, 3), P3.GeneralInfo.UnitL)
                                    MyXML.Add_TwoParameterMinComma("H", "1", "H", "1", "2 H", "", Math.Round(TempUMoved, 3), P3.GeneralInfo.UnitL)
                                    MyXML.Add_SimpleEqual("Wall toe moves less than maximum displacement, H", "1", Math.Round(TempUMoved, 3), P3.GeneralInfo.UnitL & " estimated depth to zero displacements.")

                                End If
                            Else
                                ' When the toe moves at least as much as the peak, or the peak is
                                ' the toe itself, the depth to zero movement is set to 2 x Hexc.
                                TempUMoved = 2 * Hexc

                                tempECHO += MySpaceS & "* Wall toe moves as much as maximum displacement calculate H1 = 2 x H  = " & Math.Round(TempUMoved, 3) & vbNewLine
                                If OptRecordXML Then

                                    MyXML.Add_TwoParameterMultiply("Wall toe is the maximum displacement point, H", "1", "2", "", "H", "", Math.Round(TempUMoved, 3), P3.GeneralInfo.UnitL & " estimated depth to zero displacements.")
                                End If

                            End If
                            ' The triangle TempUMoved x Umoved / 2 is added to both the sprandel
                            ' and the total volume.
                            DTemp = (TempUMoved * Umoved) / 2
                            tempECHO += MySpaceS & "* wall base moves, volume below wall estimated as H1 x DxToe /2= AvhBase = " & Math.Round(TempUMoved, 3) & " x " & Math.Round(Umoved, 4) & "/2= " & Math.Round(DTemp, 4) & vbNewLine


                            Pay_Boone_Area += DTemp
                            Total_Horizontal_Area += DTemp

                            If OptRecordXML Then

                                MyXML.Add_TwoParameterMultiply("Displacement volume below wall A", "h.Base", "0.5 H", "1", Mod_Math.GREEK_DELTA, "x.Toe", Math.Round(DTemp, 6), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL)

                                MyXML.Add_TwoParameterAdd("A", "hs", "A", "hs", "A", "h.Base", Math.Round(Pay_Boone_Area, 6), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL)
                                MyXML.Add_TwoParameterAdd("A", "ht", "A", "ht", "A", "h.Base", Math.Round(Total_Horizontal_Area, 6), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL)

                            End If

                            tempECHO += MySpaceS & "*     Total sprandel displacement volume Ahs = Ahs + AvhBase = " & Math.Round(Pay_Boone_Area, 3) & vbNewLine
                            tempECHO += MySpaceS & "*     Total displacement volume Aht = Aht + AvhBase = " & Math.Round(Total_Horizontal_Area, 3) & vbNewLine


                        End If

                        ' A cantilever wall has no concave part, so the whole horizontal volume
                        ' goes to the sprandel shape.
                        If OptCantilever = True Then
                            Pay_Boone_Area = Total_Horizontal_Area
                            Concave_Pay_Boone_Area = 0
                            tempECHO += MySpaceS & "* Wall is cantilever, set concave horizontal volume Ahc= 0 and then Ahs = Aht = " & Math.Round(Pay_Boone_Area, 3) & P3.GeneralInfo.UnitD & " x " & P3.GeneralInfo.UnitL & vbNewLine
                            If OptRecordXML Then
                                MyXML.Add_SimpleEqual("Cantilever wall set concave horizontal volume A", "hc", "0", " and then")
                                MyXML.Add_SimpleEqual("Sprandel considers all displacement volume A", "hs", Math.Round(Pay_Boone_Area, 6), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL)
                            End If
                        Else
                            ' With supports, the concave volume is recomputed as total minus
                            ' sprandel. This replaces the bulge integral from the loop, because
                            ' the sprandel now includes the volume below the toe.
                            Concave_Pay_Boone_Area = Total_Horizontal_Area - Pay_Boone_Area
                            tempECHO += MySpaceS & "* Wall has supports, set concave horizontal volume Ahc Ahc= Aht - Ahs = " & Math.Round(Concave_Pay_Boone_Area, 3) & P3.GeneralInfo.UnitD & " x " & P3.GeneralInfo.UnitL & vbNewLine

                            If OptRecordXML Then
                                MyXML.Add_TwoParameterSubtract("Wall has supports, thus concave horizontal volume A", "hc", "A", "ht", "A", "hs", Math.Round(Concave_Pay_Boone_Area, 6), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL)
                            End If
                        End If

                        'D2.6 Warning for a displacement backwards

                        If Concave_Pay_Boone_Area < 0 Then
                            Pay_Boone_Area = Total_Horizontal_Area
                            Concave_Pay_Boone_Area = 0
                            tempECHO += MySpaceS & "* ATTENTION: Wall moves back into retained soil, set concave horizontal volume Ahc= 0 and then Ahs = Aht = " & Math.Round(Pay_Boone_Area, 3) & P3.GeneralInfo.UnitD & " x " & P3.GeneralInfo.UnitL & vbNewLine

                            If OptRecordXML Then
                                MyXML.Add_SimpleText("Warning: Wall moves back into retained soil, concave displacement volume set to zero. Then:")
                                MyXML.Add_SimpleEqual("Horizontal sprandel volume A", "hs", Math.Round(Pay_Boone_Area, 6), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL)
                            End If

                        End If

                    ElseIf dir = 1 Then

                        ' Mirror of the left-side logic for soil retained on the right.
                        ' Deflections are negated so that movement toward the excavation, in
                        ' negative x, becomes positive and the same formulas apply.
                        MyRZbase = MyW.dx.GetUpperBound(0)
                        For i = 0 To DwallL.GetUpperBound(0)
                            DwallL(i) = -MyW.dx(i, MyN)
                        Next
                        'D2. Presumed Settlement Volume Properties, Right side
                        'D2.1 index to wall base 
                        ' It is assumed to be the first point below the excavated surface 
                        ' with negative wall movements
                        MyRZbase = DwallL.GetUpperBound(0)
                        ' Unlike the left branch, the sign test here uses the unrounded negated
                        ' deflection.
                        For i = 0 To DwallL.GetUpperBound(0)
                            If MyW.RES.EL(i) <= RZbase Then
                                If (DwallL(i) <= 0) Then
                                    MyRZbase = i
                                    Exit For
                                Else
                                End If
                            End If
                        Next

                        'D2.2 Wall deflection at the surface

                        Try
                            iEx_X_Surface = Find_iSur(MyW, ST)
                        Catch ex As Exception
                            iEx_X_Surface = 0
                        End Try
                        iEx_X_Surface = Math.Max(iEx_X_Surface, 0)

                        ' In this branch H1 is not recomputed, so the later profile length for a
                        ' right-side retained surface uses Hexc.
                        MyE = -MyW.dx(iEx_X_Surface, MyN)
                        ST.SETTL_DxSurface = MyE
                        tempECHO += MySpaceS & "* Horizontal displacement at ground surface (from NL analysis) dx.surface= " & Math.Round(MyE, 3) & P3.GeneralInfo.UnitD & vbNewLine

                        'D2.3 Sprandel area below excavation due to base movements
                        Pay_Boone_Area = (DwallL(iAtRZSurface) * (MyW.RES.EL(iAtRZSurface) - MyW.RES.EL(MyRZbase))) / 2
                        tempECHO += MySpaceS & "* Estimated sprandel area Ahs1 below excavation due to base movements = dx.Excavation x (Elexcavation - ELbasewall) /2" _
                         & " = 0.5 x " & Math.Round(MyW.dx(iAtRZSurface, MyN), 5) & "(" & Math.Round(MyW.RES.EL(iAtRZSurface), 3) & " - " & Math.Round(MyW.RES.EL(MyRZbase), 3) & ")" _
                         & "= " & Math.Round(Pay_Boone_Area, 3) & P3.GeneralInfo.UnitD & " x " & P3.GeneralInfo.UnitL & vbNewLine


                        Dim m As Double = (DwallL(iAtRZSurface) / (MyW.RES.EL(iAtRZSurface) - MyW.RES.EL(MyRZbase)))

                        Concave_Pay_Boone_Area = 0
                        Total_Horizontal_Area = 0
                        For i = iAtRZSurface To MyRZbase - 1
                            Dim DX1 As Double
                            Dim DX2 As Double
                            DX1 = DwallL(i) - (DwallL(iAtRZSurface) - m * (MyW.RES.EL(iAtRZSurface) - MyW.RES.EL(i)))
                            DX2 = DwallL(i + 1) - (DwallL(iAtRZSurface) - m * (MyW.RES.EL(iAtRZSurface) - MyW.RES.EL(i + 1)))
                            Concave_Pay_Boone_Area += ((DX1 + DX2) * (MyW.RES.EL(i) - MyW.RES.EL(i + 1))) / 2
                            Total_Horizontal_Area += ((DwallL(i) + DwallL(i + 1)) * (MyW.RES.EL(i) - MyW.RES.EL(i + 1))) / 2
                            If DX2 >= DX1 Then

                                DxPos1 = DX2
                                iAtmax = i + 1
                            End If
                        Next

                        tempECHO += MySpaceS & "* Concave displacement volume below excavation Ahc1 = Ahtotal - Ahs1 = " & Math.Round(Concave_Pay_Boone_Area, 3) & P3.GeneralInfo.UnitD & " x " & P3.GeneralInfo.UnitL & vbNewLine
                        If OptRecordXML Then
                            MyXML.Add_SimpleEqual(Mod_Math.GREEK_DELTA, "x.surface", Math.Round(MyE, P3.GeneralInfo.RoundDX), P3.GeneralInfo.UnitD & " horizontal displacement at retained surface El.")
                            MyXML.Add_ThreeParameterMerge("A", "hs1", Mod_Math.GREEK_DELTA, "x.Exc", "", "(", "", "EL", "exc", "", "-", "EL", "base", "", ")", Math.Round(Pay_Boone_Area, 3), P3.GeneralInfo.UnitD & " x " & P3.GeneralInfo.UnitL & " estimated sprandel area due to wall base movements.")
                            MyXML.Add_TwoParameterSubtract("Concave displacement below excavation A", "hc1", "A", "h.total", "A", "hs1", Math.Round(Concave_Pay_Boone_Area, 3), P3.GeneralInfo.UnitD & " x " & P3.GeneralInfo.UnitL)
                        End If


                        'D2.4 Set displacement at wall base
                        Umoved = DwallL(iTop)

                        'D2.5 Add a volume below the bottom of the wall if the bottom movement meets the surface displacement line
                        If Umoved > 0 Then
                            If Umoved < DxPos1 And Not iAtmax = iTop Then

                                m = (DxPos1 - Umoved) / (MyW.RES.EL(iAtmax) - MyW.RES.EL(iTop))
                                TempUMoved = DxPos1 / m - (MyW.RES.EL(iAtmax) - MyW.RES.EL(iTop))
                                Atm = TempUMoved
                                TempUMoved = Math.Min(TempUMoved, 2 * Hexc)
                                tempECHO += MySpaceS & "* Wall toe moves less than the maximum displacement calculate H1 = " & Math.Round(TempUMoved, 3) & vbNewLine

                                If OptRecordXML Then
                                    MyXML.Add_FractionTwoByOne("displacement slope m", "base", Mod_Math.GREEK_DELTA, "c.max", "", " - " & Mod_Math.GREEK_DELTA, "x.Toe", "", _
                                                            Math.Round(MyW.RES.EL(iAtmax), 3) & P3.GeneralInfo.UnitL & " - " & Math.Round(MyW.RES.EL(iTop), 3) & P3.GeneralInfo.UnitL, "", "", Math.Round(m, 6), "")
                                    MyXML.Add_GenericEquations("H", "1", New String() {MyXML.Return_TwoParameterFraction("", Mod_Math.GREEK_DELTA, "cMax", "m", "base"), "-" & Math.Round(MyW.RES.EL(iAtmax), 3) & P3.GeneralInfo.UnitL & " - " & Math.Round(MyW.RES.EL(iTop), 3) & P3.GeneralInfo.UnitL}, Math.Round(Atm, 3), P3.GeneralInfo.UnitL)
                                    MyXML.Add_TwoParameterMinComma("H", "1", "H", "1", "2 H", "", Math.Round(TempUMoved, 3), P3.GeneralInfo.UnitL)
                                    MyXML.Add_SimpleEqual("Wall toe moves less than maximum displacement, H", "1", Math.Round(TempUMoved, 3), P3.GeneralInfo.UnitL & " estimated depth to zero displacements.")

                                End If
                            Else
                                TempUMoved = 2 * Hexc

                                tempECHO += MySpaceS & "* Wall toe moves as much as maximum displacement calculate H1 = 2 x H  = " & Math.Round(TempUMoved, 3) & vbNewLine
                                If OptRecordXML Then

                                    MyXML.Add_TwoParameterMultiply("Wall toe is the maximum displacement point, H", "1", "2", "", "H", "", Math.Round(TempUMoved, 3), P3.GeneralInfo.UnitL & " estimated depth to zero displacements.")
                                End If

                            End If
                            DTemp = (TempUMoved * Umoved) / 2
                            tempECHO += MySpaceS & "* wall base moves, volume below wall estimated as H1 x DxToe /2= AvhBase = " & Math.Round(TempUMoved, 3) & " x " & Math.Round(Umoved, 4) & "/2= " & Math.Round(DTemp, 4) & vbNewLine


                            Pay_Boone_Area += DTemp
                            Total_Horizontal_Area += DTemp

                            If OptRecordXML Then

                                MyXML.Add_TwoParameterMultiply("Displacement volume below wall A", "h.Base", "0.5 H", "1", Mod_Math.GREEK_DELTA, "x.Toe", Math.Round(DTemp, 6), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL)

                                MyXML.Add_TwoParameterAdd("A", "hs", "A", "hs", "A", "h.Base", Math.Round(Pay_Boone_Area, 6), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL)
                                MyXML.Add_TwoParameterAdd("A", "ht", "A", "ht", "A", "h.Base", Math.Round(Total_Horizontal_Area, 6), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL)

                            End If


                        End If

                        If OptCantilever = True Then
                            Pay_Boone_Area = Total_Horizontal_Area
                            Concave_Pay_Boone_Area = 0
                            tempECHO += MySpaceS & "* Wall is cantilever, set concave horizontal volume Ahc= 0 and then Ahs = Aht = " & Math.Round(Pay_Boone_Area, 3) & P3.GeneralInfo.UnitD & " x " & P3.GeneralInfo.UnitL & vbNewLine
                            If OptRecordXML Then
                                MyXML.Add_SimpleEqual("Cantilever wall set concave horizontal volume A", "hc", "0", " and then")
                                MyXML.Add_SimpleEqual("Sprandel considers all displacement volume A", "hs", Math.Round(Pay_Boone_Area, 6), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL)
                            End If
                        Else
                            Concave_Pay_Boone_Area = Total_Horizontal_Area - Pay_Boone_Area
                            tempECHO += MySpaceS & "* Wall has supports, set concave horizontal volume Ahc Ahc= Aht - Ahs = " & Math.Round(Concave_Pay_Boone_Area, 3) & P3.GeneralInfo.UnitD & " x " & P3.GeneralInfo.UnitL & vbNewLine

                            If OptRecordXML Then
                                MyXML.Add_TwoParameterSubtract("Wall has supports, thus concave horizontal volume A", "hc", "A", "ht", "A", "hs", Math.Round(Concave_Pay_Boone_Area, 6), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL)
                            End If
                        End If

                        'D2.6 Warning for a displacement backwards

                        If Concave_Pay_Boone_Area < 0 Then
                            Pay_Boone_Area = Total_Horizontal_Area
                            Concave_Pay_Boone_Area = 0
                            tempECHO += MySpaceS & "* ATTENTION: Wall moves back into retained soil, set concave horizontal volume Ahc= 0 and then Ahs = Aht = " & Math.Round(Pay_Boone_Area, 3) & P3.GeneralInfo.UnitD & " x " & P3.GeneralInfo.UnitL & vbNewLine

                            If OptRecordXML Then
                                MyXML.Add_SimpleText("Warning: Wall moves back into retained soil, concave displacement volume set to zero. Then:")
                                MyXML.Add_SimpleEqual("Horizontal sprandel volume A", "hs", Math.Round(Pay_Boone_Area, 6), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL)
                            End If
                        End If


                    End If

                    ' A moving toe extends the sprandel height from the retained surface down to
                    ' the active wall bottom, instead of the excavation height.
                    If Not Umoved = 0 And Not ST.SETTL_Spring_Clough Then
                        Hsprandel = RZsurface - WallBottomActive
                        tempECHO += MySpaceS & "* Note: Basal movements H.sprandel = ELtop - ELbot(for estimated zero movement) = " & Math.Round(RZsurface, 3) & " - " & Math.Round(WallBottomActive, 3) & "= " & Math.Round(Hsprandel, 3) & P3.GeneralInfo.UnitL & vbNewLine
                    End If
                    ' Skips the empirical Clough-based equations; Ahs, Ahc and Aht are already set
                    ' from the wall deflections.
                    GoTo Endd
                End If
            Else
            End If

            If Not Umoved = 0 And Not ST.SETTL_Spring_Clough Then

                Hsprandel = RZsurface - WallBottomActive
                tempECHO += MySpaceS & "* Note: Basal movements H.sprandel = ELtop - ELbot(for estimated zero movement) = " & Math.Round(RZsurface, 3) & " - " & Math.Round(WallBottomActive, 3) & "= " & Math.Round(Hsprandel, 3) & P3.GeneralInfo.UnitL & vbNewLine
                If OptRecordXML Then
                    MyXML.Add_TwoParameterSubtract("Sprandel height, H", "sprandel", "EL", "top", "EL", "(estimated at zero movements)", Math.Round(Hsprandel, 3), P3.GeneralInfo.UnitL)
                End If
            Else

                ' On this path Hsprandel still holds Hexc from the start of the method.
                If OptRecordXML Then
                    MyXML.Add_SimpleEqual("Excavation height for sprandel wall displacements H", "sprandel", Math.Round(Hsprandel, 3), P3.GeneralInfo.UnitL)
                End If
            End If
            tempECHO += MySpaceS & "* Excavation height for sprandel portion calculations: Hsprandel= " & Math.Round(Hsprandel, 3) & vbNewLine

            '3. End Ground level
            iSur = ST.SurfaceL.GetUpperBound(0)
            Dim EndGL As Double = ST.SurfaceL(iSur).Y

            EndGL = Math.Min(EndGL, ST.SurfaceR(0).Y)

            '4. Build bench list
            n_Supports = SP.Count - 1
            n_Entry = -1
            If n_Supports >= 0 Then
                For i = 0 To n_Supports
                    If SP(i).IsActive(MyN) = True Then
                        If (SP(i).WallIndex = Windex) Or (SP(i).WallIndexEnd = Windex) Then
                            If SP(i).Z > EndGL Then
                                n_Entry = n_Entry + 1
                                ReDim Preserve Bench(n_Entry)
                                Bench(n_Entry) = SP(i).Z
                            End If

                        End If
                    End If
                Next
                ' The swap pass sorts the benches from highest to lowest, so consecutive
                ' differences are positive spacings.
                If n_Entry >= 1 Then
                    For i = 0 To n_Entry - 1
                        For jj = i + 1 To n_Entry
                            If Bench(jj) > Bench(i) Then
                                SwapValues(Bench(jj), Bench(i))
                            End If
                        Next
                    Next
                End If
            End If

            'start elevation no bench
            If n_Entry = -1 Then
                n_Entry = n_Entry + 1
                ReDim Preserve Bench(n_Entry)
                DTemp = Math.Max(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)
                Bench(n_Entry) = Math.Min(WallTopActive, DTemp)
            End If

            'End point
            If n_Entry >= 0 Then
                n_Entry = n_Entry + 1
                ReDim Preserve Bench(n_Entry)
                Bench(n_Entry) = EndGL

            End If

            'Determine largest bench
            If n_Entry >= 0 Then
                ' Hp is the largest gap between consecutive benches. Example: supports at 8 and 4
                ' with EndGL 0 give gaps 4 and 4, so Hp = 4. When supports exist, the list starts
                ' at the highest support, and the distance from the surface to that support is not
                ' counted.
                For i = 0 To n_Entry - 1

                    H2 = Math.Max(H2, Bench(i) - Bench(i + 1))

                Next
            End If
            Hp = H2
            tempECHO += vbNewLine & MySpaceS & "* Excavation height       H   = " & Math.Round(Hexc, 3) & P3.GeneralInfo.UnitL & vbNewLine
            tempECHO += MySpaceS & "* Maximum support spacing Hp  = " & Math.Round(Hp, 3) & P3.GeneralInfo.UnitL & vbNewLine
            tempECHO += MySpaceS & "* Atmospheric pressure    Pa  = " & Math.Round(Pa, 3) & vbNewLine
            If OptRecordXML Then
                MyXML.Add_SimpleEqual("H", "exc", Math.Round(Hexc, 3), P3.GeneralInfo.UnitL & " (excavation height)")
                MyXML.Add_SimpleEqual("H", "p", Math.Round(Hp, 3), P3.GeneralInfo.UnitL & " (maximum vertical support spacing)")
                MyXML.Add_SimpleEqual("P", "a", Math.Round(Pa, 3), P3.GeneralInfo.UnitL & " (atmospheric pressure)")
            End If

            ' Average reloading Young modulus from excavation to bottom
            For MyRow = iAtRZSurface To MyW.SpLI.GetUpperBound(0)

                Dim PROP As MODsoils.Soil
                PROP = SoilAt_XYZ(MyN, MyW.RES.x, MyW.RES.EL(MyRow), ST, MyB, MyWinst, MySoils, tempUserCode, False, DS1, False, False, False, P3.Slabs, P3, 0)

                ' Uses reloading young modulus
                DTemp = PROP.E * PROP.rEur
                Hsoil += DTemp
            Next
            ' Divides by the row count only when more than one row was summed and the sum is
            ' positive. With a single row, the sum already equals the average.
            If iAtRZSurface < MyW.SpLI.GetUpperBound(0) And Hsoil > 0 Then
                Hsoil = Hsoil / (MyW.SpLI.GetUpperBound(0) - iAtRZSurface + 1)
                tempECHO += MySpaceS & "* Average reloading young modulus for soil from excavation to bottom Eur = " & Math.Round(Hsoil, 3) & " " & P3.GeneralInfo.UnitS & vbNewLine
                If OptRecordXML Then MyXML.Add_SimpleEqual("E", "ur", Math.Round(Hsoil, 3), P3.GeneralInfo.UnitS & " (Average reloading young modulus for soil from excavation to bottom")
            End If

            ' Hmax is the stage's Clough-predicted maximum horizontal displacement, and Wshear is
            ' the system stiffness SR. Both are read from the stage.
            Hmax = ST.DX_Clough
            Wshear = ST.EI_Stiff

            tempECHO += MySpaceS & "* Clough predicted displacement Dh.max = " & Math.Round(Hmax, 5) & " " & P3.GeneralInfo.UnitD & ", System stiffness= " & Math.Round(Wshear, 3) & vbNewLine
            If OptRecordXML Then
                MyXML.Add_SimpleEqual("Max. horizontal displacement by Clouph approach " & Mod_Math.GREEK_DELTA, "h.max", Math.Round(Hmax, P3.GeneralInfo.RoundDX), P3.GeneralInfo.UnitD)
                MyXML.Add_SimpleEqual("System stiffness for method SR", "", Math.Round(Wshear, 3), "")
            End If

            ' With supports kept, the surface displacement is Dhmax x n / (500 + n x SR^0.2),
            ' where n = Eur / Pa. Example: n = 1000 and SR = 32 give SR^0.2 = 2, so Dhmax x 1000 /
            ' 2500 = 0.4 Dhmax.
            If Aincr = False Then
                MyE = Hmax * (Hsoil / Pa) / (500 + (Hsoil / Pa) * Wshear ^ 0.2)
                tempECHO += MySpaceS & "*     Equation for Dh.atSurface =  Dhmax * (Eur / Pa) / (500 + (Eur / Pa) * SR ^ 0.2) = " & Math.Round(MyE, 5) & vbNewLine
                If OptRecordXML Then MyXML.Add_GenericEquations(Mod_Math.GREEK_DELTA, "h.surface", New String() {MyXML.Return_OneParameter(Mod_Math.GREEK_DELTA, "h.max", ""), MyXML.Return_TwoParameterFraction("", "E", "ur", "P", "a"), _
                                      MyXML.Return_OneParameterMergeTwoParameterFraction("(", "500", "", "+", "Eur SR^0.2", "", "P", "a", ")")}, Math.Round(MyE, P3.GeneralInfo.RoundDX), P3.GeneralInfo.UnitD & " (supports are not removed)")
            Else
                ' After support removal, the surface displacement is Dhmax scaled by n / 700 and
                ' never more than Dhmax. For example, n = 350 gives half of Dhmax.
                MyE = Hmax * Math.Min(1, ((Hsoil / Pa / 700)))


                tempECHO += MySpaceS & "*     Eq. after supports are removed Dh.atSurface =  Dhmax * Min(1, (Eur / Pa) / 700) = " & Math.Round(MyE, 5) & vbNewLine
                If OptRecordXML Then MyXML.Add_OneParameterMergeTwoParameterFraction(Mod_Math.GREEK_DELTA, "h.surface", Mod_Math.GREEK_DELTA, "h.max", "", "E", "ur", "700 P", "a", Math.Round(MyE, P3.GeneralInfo.RoundDX), P3.GeneralInfo.UnitD & " (limited by maximum displacement)")
            End If

            'Step 2: calculate vertical settlement distribution
            'a. Lateral pay area Ahs above wall excavation (geometric integration)


            Pay_Boone_Area = MyE * (Hexc + Hp) / 2
            tempECHO += MySpaceS & "* Sprandel lateral displacement volume Ahs = Dh.atSurface x (H + Hp)/2 = " & Math.Round(Pay_Boone_Area, 3) & " " & P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL & vbNewLine

            If OptRecordXML Then MyXML.Add_TwoParameterMultiply("Sprandel lateral displacement volume A", "hs", "0.5 " & Mod_Math.GREEK_DELTA, "h.surface", "(H + Hp)", "", Math.Round(Pay_Boone_Area, P3.GeneralInfo.RoundDX), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL)

            'b. Total lateral pay area Aht below wall excavation (geometric integration)
            If Aincr = False Then
                Total_Horizontal_Area = Pay_Boone_Area * (1600 + (Hsoil / Pa) * Wshear ^ 0.35) / (Hsoil / Pa)
                If OptRecordXML Then
                    MyXML.Add_TwoParameterFraction("n", "", "E", "ur", "P", "a", Math.Round(Hsoil / Pa, 2), "")

                    MyXML.Add_GenericEquations("A", "ht", New String() {MyXML.Return_OneParameter("A", "hs", ""), MyXML.Return_TwoParameterFractionExtended("1600 + n SR", "", "0.35", "n", "", "")}, Math.Round(Total_Horizontal_Area, P3.GeneralInfo.RoundDX), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL & " (horizontal displacement volume, supports in place)")

                End If
                tempECHO += MySpaceS & "*     Equation for total hor displacement volume, Aht = Ahs * (1600 + (Eur / Pa) * SR ^ 0.35) / (Eur / Pa) = " & Math.Round(Total_Horizontal_Area, 5) & vbNewLine
            Else
                ' After removal, Aht = Ahs x (300 + n) / n. For example, n = 300 gives Aht = 2
                ' Ahs.
                Total_Horizontal_Area = Pay_Boone_Area * (300 + (Hsoil / Pa)) / ((Hsoil / Pa))
                tempECHO += MySpaceS & "*     Equation for total hor displacement volume after support removal, Aht = Ahs * (300 + (Eur / Pa)) / (Eur / Pa)= " & Math.Round(Total_Horizontal_Area, 5) & vbNewLine
                If OptRecordXML Then
                    MyXML.Add_TwoParameterFraction("n", "", "E", "ur", "P", "a", Math.Round(Hsoil / Pa, 2), "")

                    MyXML.Add_GenericEquations("A", "ht", New String() {MyXML.Return_OneParameter("A", "hs", ""), MyXML.Return_TwoParameterFractionExtended("300 + n", "", "", "n", "", "")}, Math.Round(Total_Horizontal_Area, P3.GeneralInfo.RoundDX), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL & " (horizontal displacement volume, after supports are removed)")

                End If

            End If

            'c. Concave margin Ahc (difference Aht and Ahs) 
            Concave_Pay_Boone_Area = (1 - (Pay_Boone_Area / Total_Horizontal_Area)) * Total_Horizontal_Area
            tempECHO += MySpaceS & "* Concave horizontal displacement volume  Ahc = (1 - Ahs / Aht) * Aht " & Math.Round(Concave_Pay_Boone_Area, 5) & vbNewLine
            If OptRecordXML Then

                MyXML.Add_GenericEquations("A", "hc", New String() {MyXML.Return_OneParameter("A", "ht", ""), MyXML.Return_OneParameterMergeTwoParameterFraction("(", "1", "", "-", "A", "hs", "A", "ht", ")")}, Math.Round(Concave_Pay_Boone_Area, P3.GeneralInfo.RoundDX), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL & " (concave horizontal displacement volume)")

            End If

' Both paths meet here with Pay_Boone_Area (Ahs), Concave_Pay_Boone_Area (Ahc) and
' Total_Horizontal_Area (Aht) set.
Endd:

            'Step 3: Correct for support type
            tempECHO += vbNewLine

            ' Horizontal volumes become vertical settlement volumes through one stage factor,
            ' chosen by support state: cantilever, supports in place (Aincr False) or supports
            ' removed.
            If OptCantilever Then
                ' 3.a Calculate settlement volume for cantilever wall
                vs = Pay_Boone_Area * ST.SETTL_RAT_CANT
                vc = Concave_Pay_Boone_Area * ST.SETTL_RAT_CANT

                ' 3.b. Echo
                tempECHO += MySpaceS & "* Cantilever case: calculate vertical displacement volumes" & vbNewLine
                tempECHO += MySpaceS & "* Av.sprandel = Ahs x Cantilever Factor = " & Math.Round(Pay_Boone_Area, 5) & " x " & Math.Round(ST.SETTL_RAT_CANT, 3) & " = " & Math.Round(vs, 5) & vbNewLine
                tempECHO += MySpaceS & "* Av.concave  = Ahc x Cantilever Factor = " & Math.Round(Concave_Pay_Boone_Area, 5) & " x " & Math.Round(ST.SETTL_RAT_CANT, 3) & " = " & Math.Round(vc, 5) & vbNewLine
                If OptRecordXML Then
                    MyXML.Add_TwoParameterMultiply("A", "vs", "A", "hs", "Factor", "cantilever", Math.Round(vs, 5), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL & " (sprandel settlement volume)", Math.Round(Pay_Boone_Area, 5), Math.Round(ST.SETTL_RAT_CANT, 3))
                    MyXML.Add_TwoParameterMultiply("A", "vc", "A", "hc", "Factor", "cantilever", Math.Round(vc, 5), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL & " (concave settlement volume)", Math.Round(Concave_Pay_Boone_Area, 5), Math.Round(ST.SETTL_RAT_CANT, 3))
                End If
            Else
                ' 3.a Calculate settlement volume for supports remaining in place
                If Aincr = False Then
                    vs = ST.SETTL_RAT_SUP_INPLACE * Pay_Boone_Area
                    vc = ST.SETTL_RAT_SUP_INPLACE * Concave_Pay_Boone_Area
                    ' 3.b. Echo
                    tempECHO += MySpaceS & "* Av.sprandel = Ahs x Factor supports in place = " & Math.Round(Pay_Boone_Area, 5) & " x " & Math.Round(ST.SETTL_RAT_SUP_INPLACE, 3) & " = " & Math.Round(vs, 5) & vbNewLine
                    tempECHO += MySpaceS & "* Av.concave  = Ahc x Factor supports in place = " & Math.Round(Concave_Pay_Boone_Area, 5) & " x " & Math.Round(ST.SETTL_RAT_SUP_INPLACE, 3) & " = " & Math.Round(vc, 5) & vbNewLine
                    If OptRecordXML Then
                        MyXML.Add_TwoParameterMultiply("A", "vs", "A", "hs", "Factor", "supports-in-place", Math.Round(vs, 5), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL & " (sprandel settlement volume)", Math.Round(Pay_Boone_Area, 5), Math.Round(ST.SETTL_RAT_SUP_INPLACE, 3))
                        MyXML.Add_TwoParameterMultiply("A", "vc", "A", "hc", "Factor", "supports-in-place", Math.Round(vc, 5), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL & " (concave settlement volume)", Math.Round(Concave_Pay_Boone_Area, 5), Math.Round(ST.SETTL_RAT_SUP_INPLACE, 3))
                    End If
                Else
                    ' 3.a Calculate settlement volume for supports removed
                    vs = ST.SETTL_RAT_SUP_REMOVED * Pay_Boone_Area
                    vc = ST.SETTL_RAT_SUP_REMOVED * Concave_Pay_Boone_Area
                    ' 3.b. Echo
                    tempECHO += MySpaceS & "* Av.sprandel = Ahs x Factor supports removed = " & Math.Round(Pay_Boone_Area, 5) & " x " & Math.Round(ST.SETTL_RAT_SUP_REMOVED, 3) & " = " & Math.Round(vs, 5) & vbNewLine
                    tempECHO += MySpaceS & "* Av.concave  = Ahc x Factor supports removed = " & Math.Round(Concave_Pay_Boone_Area, 5) & " x " & Math.Round(ST.SETTL_RAT_SUP_REMOVED, 3) & " = " & Math.Round(vc, 5) & vbNewLine
                    If OptRecordXML Then
                        MyXML.Add_TwoParameterMultiply("A", "vs", "A", "hs", "Factor", "supports-removed", Math.Round(vs, 5), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL & " (sprandel settlement volume)", Math.Round(Pay_Boone_Area, 5), Math.Round(ST.SETTL_RAT_SUP_REMOVED, 3))
                        MyXML.Add_TwoParameterMultiply("A", "vc", "A", "hc", "Factor", "supports-removed", Math.Round(vc, 5), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL & " (concave settlement volume)", Math.Round(Concave_Pay_Boone_Area, 5), Math.Round(ST.SETTL_RAT_SUP_REMOVED, 3))
                    End If

                End If
            End If

            ' Stores the horizontal and vertical volumes on the stage. SETTL_AVY and SETTL_Avc may
            ' be rewritten after the profile rescaling below.
            ST.SETTL_Ahs = Pay_Boone_Area
            ST.SETTL_Ahc = Concave_Pay_Boone_Area
            ST.SETTL_AVX = Total_Horizontal_Area
            ST.SETTL_AVY = vc + vs
            ST.SETTL_Avc = vc
            ST.SETTL_Avs = vs
            If OptRecordXML Then MyXML.Add_TwoParameterAdd("A", "vt", "A", "vc", "A", "vs", Math.Round(ST.SETTL_AVY, 5), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL & " (total settlement volume)")

            'Step 4. Calculate the maximum settlement on the surface

            ' E1. Settlement from movements of the sprandel region
            Dv_Sprandel_Max = (3 * vs) / (Hsprandel * ST.SETTL_DsF)
            ST.SETTL_Dvsmax = Dv_Sprandel_Max

            tempECHO += MySpaceS & "* Maximum Sprandel settlement Dv.smax = 3 * Avs / (Hsprandel * DsF) = " & Math.Round(Dv_Sprandel_Max, 3) & vbNewLine
            If OptRecordXML Then
                MyXML.Add_SimpleEqual("D", "sf", Math.Round(ST.SETTL_DsF, 4), " sprandel settlement factor")
                MyXML.Add_FractionOneByTwo(Mod_Math.GREEK_DELTA, "vs.Max", "3 A", "vs", "", "H", "sprandel", "", "D", "sf", "", Math.Round(Dv_Sprandel_Max, P3.GeneralInfo.RoundDX), P3.GeneralInfo.UnitD & " (maximum sprandel settlement)")
            End If

            ' E2. Depth of the horizontal force resultant
            For i = 0 To Min(MyW.Nd, MyW.SpLI.GetUpperBound(0))
                ' Sum the pressures on both sides of the wall and
                ' their moments about the wall top

                SoilPegN = MyW.SpLI(i).R(MyN) + Math.Abs(Math.Max(MyW.QpresI(i, MyN), 0)) + MyW.WpresL(i, MyN)
                SoilPegSum = MyW.SpRI(i).R(MyN) + Math.Abs(Math.Min(MyW.QpresI(i, MyN), 0)) + MyW.WpresR(i, MyN)
                sumY = sumY + SoilPegN
                sumDpi = sumDpi + SoilPegSum
                sumDcast = sumDcast + SoilPegN * (WallTopActive - MyW.RES.EL(i))
                PayBoone = PayBoone + SoilPegSum * (WallTopActive - MyW.RES.EL(i))
                ' In a limit-equilibrium run, summing stops at the first row below the excavation
                ' with zero bending moment.
                If ST.SpringIsCalculated = False Then
                    If MyW.RES.EL(i) < RZbase Then
                        If MyW.RES.M(i, MyN) = 0 Then
                            Exit For
                        End If
                    End If
                End If
            Next
            Try

                ' Net moment over net force gives the depth of the horizontal resultant below the
                ' wall top. The sign order follows the retained side, and Abs keeps it positive.
                If dir = -1 Then
                    Dc = Math.Abs((sumDcast - PayBoone) / (sumY - sumDpi))
                ElseIf dir = 1 Then
                    Dc = Math.Abs((PayBoone - sumDcast) / (sumDpi - sumY))
                End If

            Catch ex As Exception
                Dc = Hexc
            End Try
            ' Dc is twice that depth, capped at 2 x Hexc.
            Dc = 2 * Dc
            Dc = Math.Min(Dc, 2 * Hexc)
            ' With usable non-linear results (a concave peak was found), Dc is instead twice the
            ' distance from the retained-surface row to the concave peak row.
            If ST.SpringIsCalculated And Not ST.SETTL_Spring_Clough And Not DxPos1 = 0 Then
                Dc = Math.Abs(MyW.RES.EL(iAtRZSurface) - MyW.RES.EL(iAtmax))
                Dc = Dc * 2
                If OptRecordXML Then
                    MyXML.Add_SimpleEqual("D", "c", Math.Round(Dc, 3), P3.GeneralInfo.UnitL & " (2 x depth to maximum concave displacement, non-linear analysis)")
                End If
            Else
                If OptRecordXML Then
                    MyXML.Add_SimpleEqual("D", "c", Math.Round(Dc, 3), P3.GeneralInfo.UnitL & " (2 x depth to horizontal force resultant, limit-equilibrium)")
                End If
            End If

            ' E3. Calculate position of the inflection point

            RZinflection = (Dc - ST.SETTL_DcminF * Hexc) / ST.SETTL_iFP

            If OptRecordXML Then MyXML.Add_FractionTwoByOne("in", "FP", "D", "c", "", "- H D", "cminF", "", "i", "fp", "", Math.Round(RZinflection, 3), P3.GeneralInfo.UnitL & " (distance to inflection point)")

            'Step 5. Build profile, locations along the surface

            ReDim ST.SETTL_xy(ST.SETTL_nD)
            ReDim ST.SETTL_dv(ST.SETTL_nD)
            ReDim ST.SETTL_dH(ST.SETTL_nD)
            ' For soil retained on the left, the profile starts at the wall's x and runs in
            ' negative x. Its length is whichever is shorter: the distance to the first
            ' left-surface point, or DsF x H1.
            If dir = -1 Then
                ST.SETTL_xy(0).X = MyW.RES.x

                DTemp = Min(MyW.RES.x - ST.SurfaceL(0).X, ST.SETTL_DsF * H1)
                DTemp = -DTemp

            ElseIf dir = 1 Then
                ' For soil retained on the right, the profile starts at the wall's right face and
                ' runs toward the last right-surface point, with the same length limit.
                ST.SETTL_xy(0).X = MyWinst.X + MyWinst.W()


                DTemp = Min(ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X - MyWinst.X - MyWinst.W(), ST.SETTL_DsF * H1)


            End If

            ' MyAT keeps the wall-face x, from which each point's distance is measured.
            MyAT = ST.SETTL_xy(0).X
            For i = 0 To ST.SETTL_nD
                ' Points are evenly spaced at the retained-surface level. Example: nD = 10 and a
                ' length of -5 give steps of -0.5.
                ST.SETTL_xy(i).X = ST.SETTL_xy(0).X + DTemp * i / (ST.SETTL_nD)
                ST.SETTL_xy(i).Y = RZsurface
            Next
            ' When the finite-element option is on, settlements are read from the FE results at
            ' these points (only if FE has run for the stage). The profile is then finished
            ' without the empirical shapes.
            If DS1.UseFE Then
                If ST.FEM_IsCalculated Then
                    Dim xcoord As New List(Of Double)
                    Dim ycoord As New List(Of Double)
                    For i = 0 To ST.SETTL_xy.GetUpperBound(0)
                        xcoord.Add(ST.SETTL_xy(i).X)
                        ycoord.Add(ST.SETTL_xy(i).Y)
                    Next

                    DS1.femInteractorSYS.getDuAtSpecificXY(DS1.FEMgetRegultsFolder(dsindex), dsindex, MyN, xcoord, ycoord, ST.SETTL_dv)
                End If
                For i = 0 To ST.SETTL_dv.GetUpperBound(0)

                    ST.SETTL_Max = Math.Max(ST.SETTL_Max, ST.SETTL_dv(i))

                    ST.SETTL_Min = Math.Min(ST.SETTL_Min, ST.SETTL_dv(i))

                Next
                ST.SETTL_Calculated = True

                Exit Sub
            End If
            ' Vstoker is the sprandel length, and Davg is the offset of the concave peak from the
            ' wall, DcminF x Hexc.
            Vstoker = Hsprandel * ST.SETTL_DsF
            Davg = Hexc * ST.SETTL_DcminF
            ' The XML label describes DTemp as the normal integral at 0 for mean Davg and standard
            ' deviation RZinflection.
            DTemp = NORMAL_Integrate(Davg, 0, Davg, RZinflection, 100)
            ' The peak is chosen so that a bell of that height, with spread RZinflection, holds
            ' vc. Dividing by (1 - DTemp) allows for the part of the bell that would lie behind
            ' the wall.
            ThetaMax = vc / ((1 - DTemp) * (Sqrt(2 * PI) * RZinflection))

            tempECHO += MySpaceS & "* Maximum concave settlement Dv.cmax =  Avc / ((1 - NormalDistributionIntegral) x ((2 * PI^0.5 x inFP)) = " & Math.Round(ThetaMax, 3) & vbNewLine

            If OptRecordXML Then
                MyXML.Add_TwoParameterMultiply("d", "min", "H", "", "D", "cminF", Math.Round(Davg, 3), P3.GeneralInfo.UnitL)
                MyXML.Add_SimpleEqual(Mod_Math.GREEK_PHI, "", "Normal integral(random variable 0, mean dmin, standard deviation inFP)", "= " & Math.Round(DTemp, 3))
                MyXML.Add_FractionGeneric(Mod_Math.GREEK_DELTA, "vc.Max", New String(0) {}, New String() {"A"}, New String() {"vc"}, New String(0) {}, New String(1) {}, New String() {"(1 - " & Mod_Math.GREEK_PHI & ")[(2" & Mod_Math.GREEK_PI & ")", "in"}, New String() {Nothing, "FP"}, New String() {"0.5", Nothing}, Math.Round(ThetaMax, P3.GeneralInfo.RoundDX), P3.GeneralInfo.UnitD)
            End If

            ST.SETTL_Max = 0
            ST.SETTL_Min = 0
            ' Each point's settlement is the sprandel parabola plus the concave bell, with
            ' negative totals clipped to zero.
            For i = 0 To ST.SETTL_nD
                ' Calculate settlement at each point
                MyDsprandel = Math.Abs(MyAT - ST.SETTL_xy(i).X)
                ' The parabola falls from Dv_Sprandel_Max at the wall to zero at Vstoker and stays
                ' zero beyond that distance.
                a_Simp = Dv_Sprandel_Max * (Max((Vstoker - MyDsprandel) / (Vstoker), 0) ^ 2)
                ' Gaussian bell centred at Davg from the wall, with standard deviation
                ' RZinflection and peak ThetaMax.
                b_Simp = ThetaMax * Exp(-(MyDsprandel - Davg) ^ 2 / (2 * RZinflection ^ 2))
                ST.SETTL_dv(i) = Math.Max(b_Simp + a_Simp, 0)
                ' Trapezoid integration of each shape separately. OVCR_1 and OVCR hold the
                ' previous point's bell and parabola values.
                If Not i < 1 Then

                    Avc1 = Avc1 + 0.5 * (b_Simp + OVCR_1) * Math.Abs(ST.SETTL_xy(i).X - ST.SETTL_xy(i - 1).X)
                    Avs1 = Avs1 + 0.5 * (a_Simp + OVCR) * Math.Abs(ST.SETTL_xy(i).X - ST.SETTL_xy(i - 1).X)
                End If

                ST.SETTL_Max = Math.Max(ST.SETTL_Max, ST.SETTL_dv(i))
                ST.SETTL_Min = Math.Min(ST.SETTL_Min, ST.SETTL_dv(i))
                OVCR_1 = b_Simp
                OVCR = a_Simp
            Next
            Try
                ' When the integrated bell area differs from vc, the bell peak is scaled by vc /
                ' Avc1 and the profile is rebuilt, so the discrete concave area equals vc.
                ' Example: vc = 0.3 and Avc1 = 0.25 raise the peak by 1.2.
                If Not Avc1 = 0 And Not vc = Avc1 Then
                    ' Adjust settlements and volume to account for integration roundoff

                    ST.SETTL_Max = 0
                    ST.SETTL_Min = 0
                    DTemp = vc / Avc1


                    DOld = ThetaMax
                    ' The sprandel parabola is not rescaled; only the concave peak changes.
                    ThetaMax = ThetaMax * (vc / Avc1)
                    tempECHO += MySpaceS & "* Maximum concave settlement and volume Dv.cmax adjusted for integration volumes Dvc.max = Dvc.max x Avc / Avc1= " _
                     & " " & Math.Round(DOld, 3) & " x " & Math.Round(DTemp, 3) & "= " & Math.Round(ThetaMax, 3) & vbNewLine

                    DOld = Avc1
                    tempECHO += MySpaceS & "* Maximum concave settlement volume Avc adjusted for integration volumes Avc = Avc1 x (Avc / Avc1)= " _
                         & " " & Math.Round(DOld, 3) & " x " & Math.Round(DTemp, 3) & "= " & Math.Round(vc, 3) & vbNewLine
                    ST.SETTL_AVY = vc + vs
                    tempECHO += MySpaceS & "* Total settlement volume Avt= Avc + Avs " _
                         & " =  " & Math.Round(ST.SETTL_AVY, 3) & vbNewLine


                    For i = 0 To ST.SETTL_nD

                        MyDsprandel = Math.Abs(MyAT - ST.SETTL_xy(i).X)
                        a_Simp = Dv_Sprandel_Max * (Max((Vstoker - MyDsprandel) / (Vstoker), 0) ^ 2)
                        b_Simp = ThetaMax * Exp(-(MyDsprandel - Davg) ^ 2 / (2 * RZinflection ^ 2))
                        ST.SETTL_dv(i) = Math.Max(b_Simp + a_Simp, 0)

                        ST.SETTL_Max = Math.Max(ST.SETTL_Max, ST.SETTL_dv(i))
                        ST.SETTL_Min = Math.Min(ST.SETTL_Min, ST.SETTL_dv(i))
                    Next
                    tempECHO += MySpaceS & "* Max settlement = " & Math.Round(ST.SETTL_Max, 3) & P3.GeneralInfo.UnitD & vbNewLine

                End If
                ' vc itself is unchanged by the rescaling and is stored as the concave settlement
                ' volume.
                ST.SETTL_Avc = vc
                If OptRecordXML Then
                    MyXML.Add_SimpleText("Adjust settlement volumes for integration roundoff issues.")
                    MyXML.Add_SimpleEqual("A", "vc", Math.Round(ST.SETTL_Avc, 3), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL & " (adjusted concave settlement volume)")
                    MyXML.Add_SimpleEqual("A", "vt", Math.Round(ST.SETTL_AVY, 3), P3.GeneralInfo.UnitD & "-" & P3.GeneralInfo.UnitL & " (adjusted total settlement volume)")
                    MyXML.Add_SimpleEqual(Mod_Math.GREEK_DELTA, "v.max", Math.Round(ST.SETTL_Max, P3.GeneralInfo.RoundDX), P3.GeneralInfo.UnitD & " (maximum estimated settlement)")
                End If
            Catch ex As Exception

            End Try

            ' Marked calculated only after the profile is complete. Any exception above leaves
            ' this False.
            ST.SETTL_Calculated = True

        Catch ex As Exception
            ' Any failure in the settlement steps is shown in a message box and noted in the echo.
            ' The outputs already written for this stage are kept.
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": Error Calculating Settlements Stage " & MyN)
            tempECHO += MySpaceS & "* Error Calculating Settlements Stage " & MyN & vbNewLine
        End Try


    End Sub


End Module
End Namespace
