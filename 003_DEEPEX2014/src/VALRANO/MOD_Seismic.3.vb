' Computes Mononobe-Okabe seismic earth pressures along one RT line for one stage and stores them
' in R.EQx, and collects shared seismic wave and tunnel strain formulas in SeismicCalculator.
' CALC_EQ_R_MononobeEC8_RT_LINE builds a dynamic increment at every node (the M-O coefficient
' minus the static Coulomb coefficient, times the vertical stress) and integrates it into a total
' thrust. It then hands that thrust and the same two node arrays to EQ_DistributeTrapezoidRTline,
' which overwrites them in place with an inverted trapezoid. The thrust must therefore be
' integrated before the call, and only the redistributed values reach R.EQx. Both routines append
' report text to the shared tempECHO string and, when OptRecordXML is set, to MyXML.
Imports DEEPEX2014.MOD_DeepCalculator

Namespace DEEPEX2014
Partial Module MOD_Seismic


    ''' <summary>
    ''' Returns the integrated soil seismic thrust per unit length, which is the value computed
    ''' before redistribution. Returns 0 if the user declines the not-applicable prompt, and R.EQx
    ''' is then left unwritten. EQ_i holds the increment for the soil side read with R.fri, and EQ_j
    ''' holds the increment for the side read with R.frj.
    ''' </summary>
    Public Function CALC_EQ_R_MononobeEC8_RT_LINE(ByRef MyN As Integer, ByRef DR_SIDE As Integer, ByRef R As MOD_RT_WALL.RT_Line, ByRef ST As Stage, ByRef GWT As GroundWater, ByRef MyI As ProjectInformation, ByRef MyPermeabilityCheck As Integer, ByRef AlphaSurface As Double, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef Winst As WallInstance, ByRef Soils As List(Of Soil)) As Double
        '************************************************************************************
        'REFERENCES: EUROCODE: Basis of structural design (EN 1990: 2002)
        '            EUROCODE 7: Geotechnical design (EN 1997-1: 2004)
        '            EUROCODE 8: Design of structures for earthquake resistance (EN 1998-5: 2004) 
        '************************************************************************************
        Dim EQ_i(), EQ_j() As Double

        Dim StrN, tStr As String

        Dim I, N As Integer

        ' N starts as the last node of the line. UpperLimitBase keeps that full bottom index even
        ' when N is later moved up to the top of rock.
        N = R.xp.GetUpperBound(0)
        Dim UpperLimitBase As Integer = N
        Dim nBase As Integer
        Dim nEXC As Integer
        StrN = "Seismic pressures are applied to the RT line bottom at EL= " & Math.Round(R.yp(N), 3) & MyI.UnitL

        Dim EQ_FEQK As Double
        Dim iSUR As Integer = 0

        Dim WaterElevL, WaterElevR, EQ_betaWALL, EQ_KAE, EQ_G, EQ_ax, EQ_az, EQ_K As Double

        EQ_FEQK = 0
        Dim EQ_Fwater_SUM As Double
        Dim FEQsum As Double


        Dim EL_LeftUNI As Double = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
        Dim EL_RightUNI As Double = ST.SurfaceR(0).Y

        tStr = "Ground surface at EL= " & Math.Round(R.yp(iSUR), 3) & MyI.UnitL

        'Change N, Mononobe bottom into top of rock
        If (ST.EQ_MO_TO_ROCK = True) Then
            Dim newN As Integer = -1
            ' The search starts at the surface node. N is replaced only when a rock node lies
            ' strictly below it, so rock at the surface node, or no rock at all, keeps the full
            ' line.
            For I = iSUR To N
                If (R.SoilType(I) = SoilLIBSoilTypes.ROCK) Then
                    newN = I
                    Exit For
                End If
            Next
            If (newN > iSUR) Then
                N = newN
                tempECHO = tempECHO & MySpaceS & "* Seismic pressures with MO calculated to top of rock El. " & Math.Round(R.yp(newN), 3) & vbCrLf
                If (OptRecordXML = True) Then
                    MyXML.Add_SimpleText("* Seismic pressures with MO calculated to top of rock El. " & Math.Round(R.yp(newN), 3))
                End If
            End If
        End If

        ' These two arrays span the whole line so the redistribution can address nodes down to
        ' nEXC. The arrays below are sized to the possibly truncated N.
        ReDim EQ_i(UpperLimitBase)
        ReDim EQ_j(UpperLimitBase)

        Dim SLsig_MO(N), SLsig_MO_Ka(N), SLsig_MO_Kp(N) As Double
        Dim EQ_Ka(N), EQ_Kp(N) As Double, EQ_R(N), EQ_S(N) As Double
        Dim GWT_DYNAMIC(N) As Boolean
        Dim DR_L, DR_R, RelaxationRatio As Double
        Dim DWR, DWL As Double
        Dim GOOD As Boolean
        Dim NonApplicable As Boolean = False
        Dim BetaFAILURE(N) As Double

        Dim MyGammaWater As Double = GWT.g * MyI.ConvG

        Dim SoilThickness As Double = R.yp(0) - R.yp(N)
        Dim SVEZmud As Double
        Dim ElevLimit As Double = R.yp(N)
        ' ElevLimit becomes the elevation of the node just above the first node with positive
        ' R.up. For example, if that first node is 3, ElevLimit = yp(2). If no node has positive
        ' up, ElevLimit stays at the bottom elevation. It is used later as the left water
        ' elevation.
        For I = 1 To N
            If (R.up(I, MyN) > 0.0) Then
                ElevLimit = R.yp(I - 1)
                Exit For
            End If
        Next

        EQ_ax = System.Math.Abs(ST.EQ_ax)
        EQ_az = ST.EQ_ay
        EQ_K = EQ_ax / (1 - EQ_az)


        EQ_betaWALL = (Math.PI / 2)

        tempECHO = tempECHO & vbCrLf & MySpaceS & "* " & tStr & vbCrLf
        tempECHO = tempECHO & MySpaceS & "* " & StrN & vbCrLf
        tempECHO = tempECHO & MySpaceS & "* Ax= " & Math.Round(EQ_ax, 3) & "g, Az= " & Math.Round(EQ_az, 3) & "g" &
                   ", BetaWall= " & Math.Round(EQ_betaWALL * 180 / Math.PI, 1) & "deg, AlphaSurface= " & Math.Round(AlphaSurface * 180.0 / Math.PI) & "deg" & vbCrLf


        'ADD SOIL UP
        Dim up, FORCE_PERVIOUS, ANGLE_CHECK_MO_REYES As Boolean
        Dim PorePress, AtRestvd As Double, BETAfail As Double
        Dim Sx As Double, Sy As Double
        Dim SLfri As Double
        Dim SLsve As Double
        Dim SLdelta As Double
        Dim Lfe, SLMY_DELTA As Double
        Dim L_ii As Integer

        Dim FlagAngleCheck As Integer
        Dim VZmud As String


        L_ii = -1
        Dim WaterTableCorr As Double = R.yp(0)
        Dim EQ_PORE_V As Double = 0
        If (ElevLimit > WaterTableCorr) Then
            EQ_PORE_V = (ElevLimit - WaterTableCorr) * GWT.g * MyI.ConvG
        End If

        For I = 0 To N
            ' Nodes with negative vertical stress contribute nothing; both of their increments are
            ' set to zero.
            If (R.sve(I, MyN) >= 0) Then
                EQ_betaWALL = R.an(I)
                SVEZmud = R.sve(I, MyN)
                VZmud = "v.tot"

                ' -1 applies the EC8 permeability test to R.Kx, 1 treats every node as pervious
                ' and 0 as impervious. Any other value leaves the flag False, the array default.
                Select Case MyPermeabilityCheck
                    Case -1 'EC8
                        GWT_DYNAMIC(I) = SoilIsDynamicallyPerviousEC8(R.Kx(I), MyI)
                    Case 1 'everything is pervious 
                        GWT_DYNAMIC(I) = True
                    Case 0 'everything is IMpervious
                        GWT_DYNAMIC(I) = False
                End Select

                If (GWT_DYNAMIC(I) = True) Then
                    SVEZmud = R.sve(I, MyN)
                    VZmud = "v.eff"
                End If

                SLfri = R.fri(I)
                SLdelta = 0
                If (ST.UseWallFRA = True) Then
                    SLdelta = Return_ActiveWallFrictionDeltaRAD(Winst, SLfri)
                End If

                up = False
                If (R.up(I, MyN) > 0) Then up = True

                ' Both coefficients use the same wall angle, surface slope and wall friction, so
                ' their difference is the earthquake share alone.
                EQ_Ka(I) = Mononobe_Kae(EQ_ax, EQ_az, GWT_DYNAMIC(I), up, R.gt(I), R.gd(I), MyGammaWater, EQ_betaWALL, SLfri, SLdelta, AlphaSurface, True, True, GOOD, False, MyXML)
                EQ_R(I) = Coulomb_Ka(SLfri, EQ_betaWALL, AlphaSurface, SLdelta, True, True)
                ' The prompt appears at most once per call because NonApplicable is set after the
                ' first Yes. A No answer leaves the function with its default return of 0.
                If (GOOD = False And NonApplicable = False) Then
                    StrN = "Mononobe equation is not applicable, in stage " & MyN
                    StrN = StrN & " Would you like to continue and use KaE= 1?"
                    If (MsgBox(StrN, MsgBoxStyle.YesNo, "Warning: Mononobe-Okabe Equation is not applicable") = (MsgBoxResult.No)) Then
                        Exit Function
                    Else
                        NonApplicable = True
                    End If
                End If
                ' Worked example: sve = 100, KaE = 0.45, az = 0.1 and Coulomb Ka = 0.30 give
                ' 100·0.45·0.9 − 100·0.30 = 40.5 − 30 = 10.5. The result is negative whenever
                ' KaE·(1−az) is below Ka.
                EQ_i(I) = SVEZmud * EQ_Ka(I) * (1 - EQ_az) - R.sve(I, MyN) * EQ_R(I)

                SVEZmud = R.sve(I, MyN)
                VZmud = "v.tot"

                Select Case MyPermeabilityCheck
                    Case -1 'EC8
                        GWT_DYNAMIC(I) = SoilIsDynamicallyPerviousEC8(R.Kx(I), MyI)
                    Case 1 'everything is pervious 
                        GWT_DYNAMIC(I) = True
                    Case 0 'everything is IMpervious
                        GWT_DYNAMIC(I) = False
                End Select
                If (GWT_DYNAMIC(I) = True) Then
                    SVEZmud = R.sve(I, MyN)
                    VZmud = "v.eff"

                End If

                ' The second side reads R.frj and calls M-O with FORCE_PERVIOUS and without the
                ' angle check. Apart from that, its increment follows the same formula as the
                ' first side.
                SLfri = R.frj(I)
                SLdelta = 0
                If (ST.UseWallFRA = True) Then
                    SLdelta = Return_ActiveWallFrictionDeltaRAD(Winst, SLfri)
                End If

                FORCE_PERVIOUS = True
                ANGLE_CHECK_MO_REYES = False 'so K is applied only to the wall 
                EQ_Kp(I) = Mononobe_Kae(EQ_ax, EQ_az, GWT_DYNAMIC(I), up, R.gt(I), R.gd(I), MyGammaWater, EQ_betaWALL, SLfri, SLdelta, AlphaSurface, True, FORCE_PERVIOUS, GOOD, ANGLE_CHECK_MO_REYES, MyXML)
                EQ_S(I) = Coulomb_Ka(SLfri, EQ_betaWALL, AlphaSurface, SLdelta, True, True)
                If (GOOD = False And NonApplicable = False) Then
                    StrN = "Mononobe equation is not applicable, in stage " & MyN
                    StrN = StrN & " Would you like to continue and use KaE= 1 for all cases from now on?"
                    If (MsgBox(StrN, MsgBoxStyle.YesNo, "Warning: Mononobe-Okabe Equation is not applicable") = (MsgBoxResult.No)) Then
                        Exit Function
                    Else
                        NonApplicable = True
                    End If
                End If
                EQ_j(I) = SVEZmud * EQ_Kp(I) * (1 - EQ_az) - R.sve(I, MyN) * EQ_S(I)

            Else
                EQ_i(I) = 0
                EQ_j(I) = 0

            End If
        Next

        Dim LayerThickness As Double
        For I = 0 To N - 1
            LayerThickness = R.yp(I) - R.yp(I + 1)
            EQ_FEQK += LayerThickness * Math.Max(EQ_j(I) + EQ_i(I + 1), 0) / 2
        Next
        tempECHO = tempECHO & MySpaceS & "*     TOTAL HORIZONTAL SEISMIC THRUST DUE TO SOIL Feqk= " & Math.Round(EQ_FEQK, 3) & MyI.UnitWL & vbCrLf

        If (OptRecordXML = True) Then
            MyXML.Add_SimpleEqual("F", "eqk", Math.Round(EQ_FEQK, MyI.RoundF), MyI.UnitF & " per " & MyI.UnitL & "(total soil seismic thrust)")
            MyXML.Add_SimpleEqual("H", "", Math.Round(SoilThickness, 3), MyI.UnitL)
        End If


        ' This overwrites EQ_i and EQ_j with the redistributed shape. N may be the rock-truncated
        ' bottom. nEXC is the full line bottom. SoilThickness is passed ByRef and receives the H
        ' used inside.
        nEXC = UpperLimitBase
        ' N is passed as nBase and the full bottom as nEXC. FEQ is only read there, so EQ_FEQK is
        ' unchanged by the call.
        EQ_DistributeTrapezoidRTline(ST, R, iSUR, SoilThickness, EQ_FEQK, N, nEXC, tempECHO, MySpaceS, EQ_i, EQ_j, MyI, OptRecordXML, MyXML)


        MyGammaWater = GWT.g * MyI.ConvG


        '.........................................Calculating wall stress
        'EQ        : Earthquake pressure
        'RelaxationRatio  : Relaxation pressure
        Dim ax As Double
        Dim tVx, tVy As Double
        Dim KEY As Boolean
        Dim ef As Double = 1
        ef = 1 - EQ_az
        Dim eg As Double = 1


        ax = EQ_ax * eg
        ' Water levels are read at the x of the full-line bottom node, not at the rock-truncated
        ' one.
        ST.GetLeftRightWaterElev(DR_L, DR_R, R.xp(UpperLimitBase))

        ' Only DR_SIDE values of 1 or less set the water elevations and surface levels. For any
        ' other value they stay at their zero defaults.
        If (DR_SIDE <= 0) Then
            'Use both
            tVy = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
            nBase = UpperLimitBase
            WaterElevL = ElevLimit
            WaterElevR = DR_R
            tVx = ST.SurfaceR(0).Y
        ElseIf (DR_SIDE = 1) Then
            'Use left only
            nBase = UpperLimitBase
            tVy = ST.SurfaceR(0).Y
            tVx = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
            WaterElevL = ElevLimit
            WaterElevR = DR_R
        End If

        ' Water depths above each surface level, clipped at zero when the water lies below the
        ' surface.
        DWL = Math.Max(WaterElevL - tVy, 0)
        DWR = Math.Max(WaterElevR - tVx, 0)

        ' Both SLsig arrays are freshly allocated zeros, so each entry is just the redistributed
        ' value clipped at zero. Only the EQ_j side is written to R.EQx, and nodes below a
        ' rock-truncated N are not written in this stage column.
        For I = 0 To N
            SLsig_MO_Ka(I) = Math.Max(EQ_i(I) + SLsig_MO_Ka(I), 0)
            SLsig_MO_Kp(I) = Math.Max(EQ_j(I) + SLsig_MO_Kp(I), 0)
            R.EQx(I, MyN) = SLsig_MO_Kp(I)
        Next

        Return EQ_FEQK
    End Function

    ''' <summary>
    ''' Replaces the node values in EQ_I and EQ_J with a linear profile from iSUR down to nBase
    ''' whose area is FEQ. The default profile has a fixed 1.6/0.4 shape, while the custom one uses
    ''' the stage's top percentage. The EQ_Hexc branches can additionally zero the nodes from nEXC
    ''' down to nBase. H is returned to the caller through ByRef.
    ''' </summary>
    Public Sub EQ_DistributeTrapezoidRTline(ByRef ST As Stage, ByRef R As MOD_RT_WALL.RT_Line, ByRef iSUR As Integer,
                                            ByRef H As Double, ByRef FEQ As Double,
                                            ByRef nBase As Integer, ByRef nEXC As Integer,
                                            ByRef tempECHO As String, ByRef MySpaceS As String,
                                            ByRef EQ_I() As Double, ByRef EQ_J() As Double,
                                            ByRef MyI As ProjectInformation,
                                            ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result)
        Dim I, tIsur As Integer
        Dim a, b As Double

        Dim EQSURCHARGE As Double
        Dim EQBOTTOM As Double
        Dim slope As Double

        ' N is the last node of the whole line, independent of the nBase argument.
        Dim N As Integer = R.yp.GetUpperBound(0)


        If (ST.EQ_UseCustomTrapezoid = False) Then 'Use MO recommendation
            If (ST.EQ_Hexc = False) Then
                '************************************************************************************
                'REFERENCES: EUROCODE: Basis of structural design (EN 1990: 2002)
                '            EUROCODE 7: Geotechnical design (EN 1997-1: 2004)
                '            EUROCODE 8: Design of structures for earthquake resistance (EN 1998-5: 2004) 
                '************************************************************************************

                tIsur = iSUR
                ' H is the height from the surface node to nBase. If both are the same node, H is
                ' 0 and the Double divisions below give infinite or NaN values rather than an
                ' exception.
                H = R.yp(tIsur) - R.yp(nBase)
                'Default option
                EQSURCHARGE = (2 * FEQ / H)
                ' EQSURCHARGE·0.8 = 1.6F/H at the top, and EQBOTTOM = 1.2F/H² is the drop per unit
                ' depth, which leaves 0.4F/H at depth H. The area is (1.6+0.4)/2·F = F. Example: F
                ' = 100 and H = 10 give 16 at the top, 4 at the bottom and a slope of 1.2 per
                ' metre.
                EQBOTTOM = 0.6 * EQSURCHARGE / H

                tempECHO = tempECHO & MySpaceS & "*     Soil seismic surcharge at surface EQK.top= 1.6 x Feqk x / H = 2 x " & Math.Round(FEQ, 3) & "/" & Math.Round(H, 3) & " = " & Math.Round(EQSURCHARGE * 0.8, 3) & MyI.UnitS & vbCrLf
                tempECHO = tempECHO & MySpaceS & "*     Soil seismic surcharge at bottom EQK.bot= 0.4 x Feqk x / H = 0.4 x " & Math.Round(FEQ, 3) & "/" & Math.Round(H, 3) & " = " & Math.Round(0.4 * FEQ / H, 3) & MyI.UnitS & vbCrLf


                If (OptRecordXML = True) Then
                    MyXML.Add_SimpleText("Redistribute M-O soil induced seismic pressures as an inverted trapezoid with centroid at 60% of H:")
                    MyXML.Add_TwoParameterFraction(GREEK_DELTA_CAP & "EQ", "top", "1.6 F", "eqk", "H", "wall", Math.Round(EQSURCHARGE * 0.8, 3), MyI.UnitS & " (M-O soil seismic pressure at top)")
                    MyXML.Add_TwoParameterFraction(GREEK_DELTA_CAP & "EQ", "bot", "0.4 F", "eqk", "H", "wall", Math.Round(0.4 * FEQ / H, 3), MyI.UnitS & " (M-O soil Seismic pressure at top)")
                End If


                For I = iSUR To nBase
                    ' Both sides receive identical values. With F = 100 and H = 10, a node 5 below
                    ' the surface gets 16 − 1.2·5 = 10.
                    EQ_I(I) = (EQSURCHARGE) * 0.8 - EQBOTTOM * (R.yp(iSUR) - R.yp(I))
                    EQ_J(I) = (EQSURCHARGE) * 0.8 - EQBOTTOM * (R.yp(iSUR) - R.yp(I))
                Next I

                ' These two ends fall outside the integrated layers, because the integration pairs
                ' EQ_J at the upper node with EQ_I at the lower node. Zeroing them removes the
                ' pressure just outside the span.
                EQ_I(iSUR) = 0
                EQ_J(nBase) = 0

            Else
                '*****************************************************************************
                'INVERTED TRAPEZOIDAL DISTRIBUTION: ADDITIONAL EXCAVATION
                'Here: Consider a) 160% of EQSUR at surface, and 40% at the excavation bottom

                'THE LATERAL PRESSURE CONSIDERING THE INVERTED TRIANGLE DUE TO ADDITIONAL EXCAVATION
                tIsur = iSUR


                H = R.yp(tIsur) - R.yp(nBase)
                'Default option
                EQSURCHARGE = (2 * FEQ / H)
                EQBOTTOM = 0.6 * EQSURCHARGE / H

                tempECHO = tempECHO & MySpaceS & "*     Soil seismic surcharge at surface EQK.top= 1.6 x Feqk x / H = 2 x " & Math.Round(FEQ, 3) & "/" & Math.Round(H, 3) & " = " & Math.Round(EQSURCHARGE * 0.8, 3) & MyI.UnitS & vbCrLf
                tempECHO = tempECHO & MySpaceS & "*     Soil seismic surcharge at bottom EQK.bot= 0.4 x Feqk x / H = 0.4 x " & Math.Round(FEQ, 3) & "/" & Math.Round(H, 3) & " = " & Math.Round(0.4 * FEQ / H, 3) & MyI.UnitS & vbCrLf
                tempECHO = tempECHO & MySpaceS & "*     Seismic pressures below bottom set to zero. " & vbCrLf

                If (OptRecordXML = True) Then
                    MyXML.Add_SimpleText("Redistribute M-O soil induced seismic pressures as an inverted trapezoid with centroid at 60% of H:")
                    MyXML.Add_TwoParameterFraction(GREEK_DELTA_CAP & "EQ", "top", "1.6 F", "eqk", "H", "exc", Math.Round(EQSURCHARGE * 0.8, 3), MyI.UnitS & " (M-O soil seismic pressure at top)")
                    MyXML.Add_TwoParameterFraction(GREEK_DELTA_CAP & "EQ", "bot", "0.4 F", "eqk", "H", "exc", Math.Round(0.4 * FEQ / H, 3), MyI.UnitS & " (M-O soil Seismic pressure at top)")
                End If


                For I = tIsur To nBase
                    EQ_I(I) = (EQSURCHARGE) * 0.8 - EQBOTTOM * (R.yp(iSUR) - R.yp(I))
                    EQ_J(I) = (EQSURCHARGE) * 0.8 - EQBOTTOM * (R.yp(iSUR) - R.yp(I))
                Next I

                EQ_I(tIsur) = 0

                ' Nodes from nEXC down are cleared only when nEXC lies above nBase. With the
                ' arguments passed by CALC_EQ_R_MononobeEC8_RT_LINE, nEXC equals the full bottom
                ' and is never less than nBase.
                If (nEXC < nBase) Then
                    EQ_J(nEXC) = 0
                    For I = nEXC + 1 To nBase
                        EQ_I(I) = 0
                        EQ_J(I) = 0
                    Next I
                    ' N here is the full line's last node, so this clears the bottom of the whole
                    ' line even when nBase is higher.
                    EQ_I(N) = 0
                    EQ_J(N) = 0
                End If

            End If
        Else
            'User defined inverted trapezoid
            tempECHO = tempECHO & MySpaceS & "*     User defined trapezoidal distribution for Mononobe Okabe, top percent= " & Math.Round(ST.EQ_TrapTopPercent, 2) & "%" & vbCrLf
            ' TopPercent sets the top pressure as a share of the 2F/H average. For example, 100
            ' gives a triangle with its maximum at the top.
            Dim TopPercent As Double = ST.EQ_TrapTopPercent

            If (ST.EQ_Hexc = False) Then
                tIsur = iSUR
                H = R.yp(iSUR) - R.yp(nBase)
                EQSURCHARGE = 2 * FEQ * (TopPercent / 100) / H
                EQBOTTOM = 0
                ' For percentages below 100, top and bottom sum to 2F/H, so the area stays F. For
                ' 100 or more the bottom is 0 and the area becomes F·TopPercent/100.
                If (TopPercent < 100) Then EQBOTTOM = Math.Max(FEQ * 2 / H - EQSURCHARGE, 0)

                If (OptRecordXML = True) Then
                    MyXML.Add_SimpleText("Redistribute M-O soil induced seismic pressures as an inverted trapezoid defined by user:")
                    MyXML.Add_TwoParameterFraction(GREEK_DELTA_CAP & "EQ", "top", "2 " & Math.Round(TopPercent, 3) & "% F", "eqk", "100 H", "wall", Math.Round(EQSURCHARGE, 3), MyI.UnitS & " (M-O soil seismic pressure at top)")
                    MyXML.Add_OneParameterMergeTwoParameterFraction("EQ", "bot", "- EQ", "top", "-", "2 F", "eqk", "H", "wall", Math.Round(EQBOTTOM, 3), MyI.UnitS)
                End If

                For I = iSUR To nBase
                    ' Linear interpolation by depth over H. Example: F = 100, H = 10 and 70% give
                    ' a top of 14 and a bottom of 6, so a node 5 below the surface gets 14 − 8·0.5
                    ' = 10.
                    EQ_I(I) = EQSURCHARGE - (EQSURCHARGE - EQBOTTOM) * (R.yp(iSUR) - R.yp(I)) / H
                    EQ_J(I) = EQSURCHARGE - (EQSURCHARGE - EQBOTTOM) * (R.yp(iSUR) - R.yp(I)) / H
                Next I

                EQ_I(iSUR) = 0
                EQ_J(nBase) = 0
            Else
                tIsur = iSUR
                H = R.yp(tIsur) - R.yp(nBase)
                EQSURCHARGE = 2 * FEQ * (TopPercent / 100) / H
                EQBOTTOM = 0
                If (TopPercent < 100) Then EQBOTTOM = Math.Max(FEQ * 2 / H - EQSURCHARGE, 0)

                tempECHO = tempECHO & MySpaceS & "*     Seismic pressures below bottom set to zero. " & vbCrLf

                If (OptRecordXML = True) Then
                    MyXML.Add_SimpleText("Redistribute M-O soil induced seismic pressures as an inverted trapezoid defined by user:")
                    MyXML.Add_TwoParameterFraction(GREEK_DELTA_CAP & "EQ", "top", "2 " & Math.Round(TopPercent, 3) & "% F", "eqk", "100 H", "exc", Math.Round(EQSURCHARGE, 3), MyI.UnitS & " (M-O soil seismic pressure at top)")
                    MyXML.Add_OneParameterMergeTwoParameterFraction("EQ", "bot", "- EQ", "top", "-", "2 F", "eqk", "H", "exc", Math.Round(EQBOTTOM, 3), MyI.UnitS)
                End If

                For I = tIsur To nBase
                    EQ_I(I) = EQSURCHARGE - (EQSURCHARGE - EQBOTTOM) * (R.yp(iSUR) - R.yp(I)) / H
                    EQ_J(I) = EQSURCHARGE - (EQSURCHARGE - EQBOTTOM) * (R.yp(iSUR) - R.yp(I)) / H
                Next I

                EQ_I(tIsur) = 0

                ' Same clearing rule as in the default Hexc branch: it runs only when nEXC lies
                ' above nBase.
                If (nEXC < nBase) Then
                    EQ_J(nEXC) = 0
                    For I = nEXC + 1 To nBase
                        EQ_I(I) = 0
                        EQ_J(I) = 0
                    Next I
                    EQ_I(N) = 0
                    EQ_J(N) = 0
                End If
            End If

        End If


    End Sub


    ''' <summary>
    ''' Stateless shared formulas. The unit-aware members treat MyI.UnitSystem = 1 as the foot-based
    ''' system and any other value as metric.
    ''' </summary>
    Public Class SeismicCalculator
        ''' <summary>
        ''' Returns standard gravity in ft/s² for UnitSystem 1 and in m/s² otherwise.
        ''' </summary>
        Public Shared Function gAcceleration(ByRef MyI As ProjectInformation) As Double
            ' 9.80665 m/s^2 or 32.174 ft/s^2
            If (MyI.UnitSystem = 1) Then
                Return 32.174
            Else
                Return 9.80665
            End If
        End Function
        ''' <summary>
        ''' Compression wave velocity sqrt(M/gamma), where M = E(1−v)/((1+v)(1−2v)) is the
        ''' constrained modulus. At v = 0.5 the denominator is 0 and the Double result is infinite.
        ''' </summary>
        Public Shared Function Cp_apparentVelocity(ByRef E As Double, ByRef gamma As Double, ByRef v As Double) As Double
            'E unit pa
            'gamma unit Kn/m3
            Dim VP As Double = Math.Sqrt(E * (1 - v) / (gamma * (1 + v) * (1 - 2 * v)))

            Return VP
        End Function
        ''' <summary>
        ''' E is either the soil's stored modulus or the value at the given effective stress and
        ''' OCR. Gamma is the dry unit weight above groundwater and the total unit weight otherwise.
        ''' Both are scaled by the project's unit convertor and the fixed factors noted inline. The
        ''' velocity is treated as m/s and multiplied by the feet-per-metre factor for UnitSystem 1.
        ''' </summary>
        Public Shared Function Cp_apparentVelocity(ByRef SL As Soil, ByRef MyI As ProjectInformation, ByVal IsAboveGWT As Boolean, ByRef CalculateAtSVE As Boolean, ByRef sve As Double, ByRef MyOCR As Double) As Double
            'E unit kPa
            'gamma unit Kn/m3
            Dim E As Double = SL.E
            If (CalculateAtSVE = True) Then
                E = SL.GetEatSVE(MyOCR, sve)
            End If

            Dim v As Double = SL.v

            Dim gamma As Double
            gamma = SL.gt
            If (IsAboveGWT = True) Then
                gamma = SL.gd
            End If

            Dim myU As UnitConversion = DetermineUnitConvertor(MyI.UnitSystem, 2)
            E *= myU.E
            gamma *= myU.g

            E *= 1000 'convert to pa
            gamma *= 101.4 'convert to KN/m3

            Dim VP As Double = Cp_apparentVelocity(E, gamma, v) 'm/s
            If (MyI.UnitSystem = 1) Then
                'convert to ft/s
                VP *= 3.280839895013123
            End If

            Return VP
        End Function
        ''' <summary>
        ''' Shear wave velocity sqrt(G/gamma), using G = E/(2(1+v)) from elasticity.
        ''' </summary>
        Public Shared Function Cs_apparentVelocity(ByRef E As Double, ByRef gamma As Double, ByRef v As Double) As Double
            'E unit pa
            'gamma unit Kn/m3
            Dim VP As Double = Math.Sqrt(E / (2 * gamma * (1 + v)))

            Return VP
        End Function
        ''' <summary>
        ''' Converts E and gamma exactly as the compression-wave overload does, then applies the
        ''' shear formula with the soil's own Poisson ratio.
        ''' </summary>
        Public Shared Function Cs_apparentVelocity(ByRef SL As Soil, ByRef MyI As ProjectInformation, ByVal IsAboveGWT As Boolean, ByRef CalculateAtSVE As Boolean, ByRef sve As Double, ByRef MyOCR As Double) As Double
            'E unit kPa
            'gamma unit Kn/m3
            Dim E As Double = SL.E
            If (CalculateAtSVE = True) Then
                E = SL.GetEatSVE(MyOCR, sve)
            End If

            Dim gamma As Double
            gamma = SL.gt
            If (IsAboveGWT = True) Then
                gamma = SL.gd
            End If

            Dim myU As UnitConversion = DetermineUnitConvertor(MyI.UnitSystem, 2)
            E *= myU.E
            gamma *= myU.g

            E *= 1000 'convert to pa
            gamma *= 101.4 'convert to KN/m3

            Dim VP As Double = Cs_apparentVelocity(E, gamma, SL.v) 'm/s
            If (MyI.UnitSystem = 1) Then
                'convert to ft/s
                VP *= 3.280839895013123
            End If

            Return VP
        End Function
        ''' <summary>
        ''' Pseudo-velocity from pseudo-acceleration: PSA·T/(2π). Example: PSA = 2 and T = 1 give
        ''' about 0.318.
        ''' </summary>
        Public Shared Function Psv(ByRef PSA_Lsec2 As Double, ByRef T As Double) As Double
            Dim Vp As Double = PSA_Lsec2 * T / (2 * Math.PI)
            Return Vp
        End Function
        ''' <summary>
        ''' Spectral displacement PSA·(T/2π)². Example: PSA = 2 and T = 1 give 2·0.0253 ≈ 0.0507.
        ''' </summary>
        Public Shared Function SurfaceDisp(ByRef PSA As Double, ByRef T As Double) As Double
            Dim disp As Double = PSA * (0.5 * T / Math.PI) ^ 2
            Return disp
        End Function
        ''' <summary>
        ''' Evaluates 2.5·Hrock·Vave²·k, because the factors 5 and 0.5 combine.
        ''' </summary>
        Public Shared Function ShearingDistortionTunnelRatio(ByRef Hrock As Double, ByRef Vave As Double, ByRef k As Double) As Double
            Dim distorsion As Double = 5 * Hrock * 0.5 * Vave ^ 2 * k
            Return distorsion
        End Function
        ''' <summary>
        ''' Axial strain for an incidence angle β in degrees: Vp/Cp·cos²β plus the curvature term
        ''' R·ap·sinβ·cos²β/Cp². At β = 0 only Vp/Cp remains.
        ''' </summary>
        Public Shared Function Tunnel_StrainEap(ByRef Vp As Double, ByRef Cp As Double, ByRef ap As Double, ByRef R As Double, IncidenceAngleDEG As Double) As Double
            Dim BetaRad As Double = RAD(IncidenceAngleDEG)
            Return (Vp / Cp * Math.Cos(BetaRad) ^ 2) + (R * ap * Math.Sin(BetaRad) * (Math.Cos(BetaRad) ^ 2) / (Cp ^ 2))
        End Function
        ''' <summary>
        ''' Shear-wave axial strain: Vs/Cs·sinβ·cosβ plus R·as1·cos³β/Cs². At β = 0 only the
        ''' curvature term R·as1/Cs² remains.
        ''' </summary>
        Public Shared Function Tunnel_StrainEas(ByRef Vs As Double, ByRef Cs As Double, ByRef as1 As Double, ByRef R As Double, IncidenceAngleDEG As Double) As Double
            Dim BetaRad As Double = RAD(IncidenceAngleDEG)
            Return (Vs / Cs * Math.Sin(BetaRad) * Math.Cos(BetaRad)) + (R * as1 * (Math.Cos(BetaRad) ^ 3) / (Cs ^ 2))
        End Function
        ''' <summary>
        ''' Upper-bound form whose returned value does not depend on the incidence angle: Vp/Cp +
        ''' 0.385·R·ap/Cp².
        ''' </summary>
        Public Shared Function Tunnel_StrainEapMax(ByRef Vp As Double, ByRef Cp As Double, ByRef ap As Double, ByRef R As Double, IncidenceAngleDEG As Double) As Double
            Dim BetaRad As Double = RAD(IncidenceAngleDEG)
            Return (Vp / Cp) + (0.385 * R * ap / (Cp ^ 2))
        End Function
        ''' <summary>
        ''' Upper-bound form whose returned value does not depend on the incidence angle: Vs/(2Cs) +
        ''' R·as1/Cs².
        ''' </summary>
        Public Shared Function Tunnel_StrainEasMax(ByRef Vs As Double, ByRef Cs As Double, ByRef as1 As Double, ByRef R As Double, IncidenceAngleDEG As Double) As Double
            Dim BetaRad As Double = RAD(IncidenceAngleDEG)
            Return (Vs / (2 * Cs)) + (R * as1 / (Cs ^ 2))
        End Function
        ''' <summary>
        ''' Rd is six times D. The same power law in feet is used for both systems: the metric path
        ''' converts Rd to feet first, and its coefficient equals the foot coefficient times 0.3048,
        ''' so ya is returned in the project length unit. The result is 5.2·0.24·ya/Rd.
        ''' </summary>
        Public Shared Function Tunnel_CurvatureDistortion(ByRef D As Double, ByRef MyI As ProjectInformation) As Double
            Dim Rd As Double = D * 3 * 2 'Default W5LR

            Dim ya As Double
            If (MyI.UnitSystem = 1) Then
                'feet
                ya = 1.1000000000000001E-08 * Math.Pow(Rd, 1.95)
            Else
                'meters
                ya = 3.3528000000000003E-09 * Math.Pow((Rd / 0.3048), 1.95)
            End If

            Dim beta As Double = 0.24 'Per paper
            Dim rc As Double = 5.2 * (ya / Rd) * beta

            Return rc

        End Function
        ''' <summary>
        ''' Maximum shear strain from a compression wave, Vp/(2Cp). It pairs with the S-wave form
        ''' below in gammaMaxStrain.
        ''' </summary>
        Public Shared Function gammaStrainMax_Pwave(ByRef Vp As Double, ByRef Cp As Double) As Double
            Dim gammaS As Double = Vp / (2 * Cp)
            Return gammaS
        End Function
        Public Shared Function gammaStrainMax_Swave(ByRef Vs As Double, ByRef Cs As Double) As Double
            Dim gammaS As Double = Vs / (Cs)
            Return gammaS
        End Function
        ''' <summary>
        ''' Combines the P-wave and S-wave shear strains as the square root of the sum of their
        ''' squares. Example: 3e-4 and 4e-4 give 5e-4.
        ''' </summary>
        Public Shared Function gammaMaxStrain(ByRef gammaStrainP As Double, ByRef gammaStrainS As Double) As Double
            Dim gammaS As Double = Math.Sqrt(gammaStrainP ^ 2 + gammaStrainS ^ 2)
            Return gammaS
        End Function
        ''' <summary>
        ''' Evaluates 2.3·aMax·Hsoil/Vs², with aMax in g as the inline comment states. Doubling the
        ''' shear-wave velocity quarters the strain.
        ''' </summary>
        Public Shared Function gammaMeanFreeField_Kuesel(ByRef Hsoil As Double, ByRef VshearWave As Double, ByRef aMax As Double) As Double
            'aMax in g
            'where αmax is the maximum ground surface acceleration in g, VS is the shear-wave velocity (ft/sec) and H
            'is the soil cover over the structure. For 0.87 < αmax < 1.04 (Tts 7 to 8.5 on the MercalliAmes intensity
            'scale) conditions similar to the El Centro strong-motion Array No. 9 may develop, where the intensity of
            'shaking is suQcient to disorient people. From 1.04 < αmax < 1.39 (Tts9 to 10) conditions similar to those
            'in the El Centro strong motion Array No. 8 may be encountered, when ground motion will be sufficiently
            'intense to cause rotation of small objects and walls, cracking of strong buildings, crumbling of weaker
            'buildings, and broader fissures in the ground.
            Dim gammaStrain As Double = 2.3 * (Hsoil / (VshearWave ^ 2)) * aMax

            Return gammaStrain
        End Function
    End Class
End Module
End Namespace
