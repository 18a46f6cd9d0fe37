' Runs the member stiffener checks for a beam at a strut connection, under the older LRFD
' K-numbered equations and under the J10-numbered AISC 360-16 equations. DesignLRFD_13 and
' DesignAISC_360_16 first run LRFDEndPlateDesign and then either DesignDoubleWebAngles or
' WeldCheck. Each equation function then returns one or more StiffenerEquationResult entries,
' which are appended to RES.STIFFEQ in equation-index order. A stiffener design routine runs last,
' reading RES. The panel-web-shear checks also call WebShear for the required shear and
' EffectiveDb for the stiffener angle, and read RES.Nbear, which must already be set.
Namespace DEEPEX2014
Partial Module MOD_SteelConnectionCalculator
    Partial Public Class SteelConnectionCalculator

        ''' <summary>
        ''' Panel web shear check (index 10). It first finds a bearing length Lb from the connection
        ''' layout. It then picks one of four resistance formulas from ConsiderPanelDeformation and
        ''' the ratio of beam axial force to yield load. The diagonal stiffener force is the
        ''' shortfall between WebShear and the factored resistance, resolved along the panel
        ''' diagonal.
        ''' </summary>
        Public Function LRFDEquationK1_9(ByRef C As MOD_SteelConnectionData.SteelConnection, MyPcomp As Double, MyPtension As Double, ByRef RES As MOD_SteelConnectionData.SteelConnectionResults, ByRef MyL As MOD_Loads.BeamLoad) As MOD_SteelConnectionData.StiffenerEquationResult

            ' Compute required Panel Web Shear
            Dim PrBeamFl As Double = Math.Abs(C.PaBeam)
            Dim PhiPv As Double
            Dim phi As Double = 0.9
            Dim MyRv As Double
            Dim Fy = C.Beam.Fy
            Dim Dc = C.Beam.D
            Dim twb = C.Beam.tw
            Dim bfb = C.Beam.bf
            Dim tfb = C.Beam.tf
            Dim Lb, Lb1 As Double
            Dim Ab, Pyb As Double
            Dim Ectr = New MOD_SteelConnectionData.StiffenerEquationResult(10)
            ' Gross I-section area: both flanges plus the web between them. For example, bf=10,
            ' tf=1, D=20, tw=0.5 gives 20 + 18*0.5 = 29.
            Ab = (2 * C.Beam.bf * C.Beam.tf) + ((C.Beam.D - 2 * C.Beam.tf) * C.Beam.tw)
            ' The tiny floor keeps PrBeamFl/Pyb finite when section properties are zero or
            ' inconsistent.
            If Ab <= 0.0 Then
                Ab = 0.00001
            End If
            Pyb = C.Beam.Fy * Ab
            Dim Ktype As String
            Try

                ' Only three layouts set Lb: plain strut, double web angles, or base plate, each
                ' with moment angles off. Any other combination, or a StrutAlignment other than 1
                ' or 2, leaves Lb at 0.
                If C.UseDoubleWebAngles = False And C.BasePlateExists = False And C.UseMomentAngles = False Then
                        Select Case C.StrutAlignment
                            Case 1 'NOT AA.D',strut to beam gusset ; gusset to beam web welds or bolts'
                                ' CInt(True) is -1 and CInt(False) is 0 in VB. So the angle is
                                ' negated when its flag is on, which cos ignores, and zeroed when
                                ' the flag is off, giving cos(0)=1 and Lb = strut depth.
                                Lb = C.Strut.D / Math.Cos(C.StrutAngleAA * Math.PI / 180 * CInt(C.UseStrutAngleAA))

                            Case 2 'NOT BB'strut to beam cleat ; cleat to beam flange with weld or Bolt'
                                ' Cleat case: two thirds of the strut flange width, lengthened by
                                ' the BB angle when that angle is enabled.
                                Lb = 2 / 3 * C.Strut.bf / Math.Cos(C.StrutAngleBB * Math.PI / 180 * CInt(C.UseStrutAngleBB))
                                ' Lb1 is the strut's clear web depth between flanges, projected by
                                ' the AA angle. When it exceeds the beam flange width, only the
                                ' strut web thickness is taken as the bearing length.
                                Lb1 = (C.Strut.D - (C.Strut.tf * 2)) / Math.Cos(C.StrutAngleAA * Math.PI / 180 * CInt(C.UseStrutAngleAA))
                                If Lb1 > bfb Then
                                    Lb = C.Strut.tw / Math.Cos(C.StrutAngleAA * Math.PI / 180 * CInt(C.UseStrutAngleAA))
                                End If
                        End Select
                    End If
                    If C.UseDoubleWebAngles = True And C.BasePlateExists = False And C.UseMomentAngles = False Then
                        Select Case C.StrutAlignment
                            Case 1 'AA.D',strut to beam through double angles'
                                ' Angle length minus RES.Nbear, floored at 0.1 so it never reaches
                                ' 0 and the deformation formula still divides safely.
                                Lb = Math.Max(C.WebAnglesLtoBeam - RES.Nbear, 0.1)
                            Case 2 'NOT BB'strut to beam cleat ; cleat to beam flange with weld or Bolt'
                                Lb = C.WebAnglesWtoBeam * 2
                        End Select
                    End If
                    If C.UseDoubleWebAngles = False And C.BasePlateExists = True And C.UseMomentAngles = False Then
                        Select Case C.StrutAlignment
                            Case 1 'NOT AA.D',strut to beam gusset ; gusset to beam web welds or bolts'
                                Lb = C.Strut.D / Math.Cos(C.StrutAngleAA * Math.PI / 180 * CInt(C.UseStrutAngleAA))

                            Case 2 'NOT BB'strut to beam cleat ; cleat to beam flange with weld or Bolt'
                                Lb = 2 / 3 * C.Strut.bf / Math.Cos(C.StrutAngleBB * Math.PI / 180 * CInt(C.UseStrutAngleBB))
                                Lb1 = (C.Strut.D - (C.Strut.tf * 2)) / Math.Cos(C.StrutAngleAA * Math.PI / 180 * CInt(C.UseStrutAngleAA))
                                If Lb1 > bfb Then
                                    Lb = C.Strut.tw / Math.Cos(C.StrutAngleAA * Math.PI / 180 * CInt(C.UseStrutAngleAA))
                                End If
                        End Select
                        ' With a base plate, its thickness is added to whichever bearing length
                        ' the alignment produced.
                        Lb = Lb + C.BasePlate.T
                    End If
                    ' Without panel deformation, full shear yield 0.6*Fy*Dc*tw applies up to
                    ' 0.4*Pyb, then falls linearly. At ratio 0.6 the factor is 1.4-0.6 = 0.8. At
                    ' exactly 0.4 both forms give factor 1.0.
                    If C.ConsiderPanelDeformation = False Then
                        If PrBeamFl <= (0.4 * Pyb) Then
                            PhiPv = (0.6 * Fy * Dc * twb)
                            Ktype = "K1-9"
                        Else
                            PhiPv = (0.6 * Fy * Dc * twb) * (1.4 - (PrBeamFl / Pyb))
                            Ktype = "K1-10"
                        End If
                    End If
                    ' With panel deformation, the flange term 3*bf*tf²/(Lb*Dc*tw) raises the
                    ' resistance. Above 0.75*Pyb it is scaled by 1.9-1.2*ratio, which equals 1.0
                    ' at ratio 0.75 and 0.7 at ratio 1.0.
                    If C.ConsiderPanelDeformation = True Then
                        ' Double division by zero would give Infinity rather than an error. The
                        ' explicit throw sends a zero Lb to the Catch, which reports zero
                        ' resistance.
                        If Lb = 0 Then Throw New DivideByZeroException()
                        If PrBeamFl <= (0.75 * Pyb) Then
                            PhiPv = (0.6 * Fy * Dc * twb) * (1 + (3 * bfb * tfb ^ 2) / (Lb * Dc * twb))
                            Ktype = "K1-11"
                        Else
                            PhiPv = (0.6 * Fy * Dc * twb) * (1 + (3 * bfb * tfb ^ 2) / (Lb * Dc * twb))
                            PhiPv = PhiPv * (1.9 - (1.2 * PrBeamFl / Pyb))
                            Ktype = "K1-12"
                        End If
                    End If
                    Ectr.EquationName = "Panel Web Shear" & " " & Ktype
                Catch ex As Exception
                    ' Any failure in the block leaves the check with zero resistance, so the whole
                    ' required shear turns into stiffener force.
                    PhiPv = 0.0
                    Ktype = "Panel Web Shear Does Not Apply"
                End Try
                ' This assignment runs on both the normal and the Catch path, so it sets the final
                ' name.
                Ectr.EquationName = "Panel Web Shear" & " " & Ktype
                ' The stored resistance is PhiPv times phi (0.9). The same product is used below
                ' to find the shortfall.
                Ectr.ResistanceProvided = PhiPv * phi
                ' Check the design of required Panel Web Shear
                MyRv = WebShear(C, C.Vy, MyPcomp, MyPtension, MyL)

                ' Compute required force in diagonal stiffener (per side)
                Dim a_theta As Double
                ' theta is the panel diagonal angle, from the effective depth over the beam depth.
                ' If EffectiveDb fails, 45 degrees is used.
                Try
                    a_theta = Math.Atan(EffectiveDb(C, RES) / C.Beam.D)
                Catch ex As Exception
                    a_theta = 45 / 180 * Math.PI
                End Try
                ' The shortfall is divided by cos(theta) so the diagonal stiffener's horizontal
                ' component covers it. For example, MyRv=100, resistance=80, theta=45° gives
                ' 20/0.7071 ≈ 28.3. Any surplus gives 0. The same value is used as both tension
                ' and compression demand.
                Ectr.StiffenerForceReqT = Math.Max(0, (MyRv - PhiPv * phi) / Math.Cos(a_theta))
                Ectr.StiffenerForceReqC = Ectr.StiffenerForceReqT
                Return Ectr
            End Function
        ''' <summary>
        ''' Maps an equation index to its K label. Indices 5 and 6 share equation 5 as 5a and 5b, so
        ''' every index above 6 is shifted down by one (7 → "LRFD K-6", 10 → "LRFD K-9").
        ''' </summary>
        Public Function LRFD2000_SetEquationNames(ByVal i As Integer) As String
            Select Case i
                Case 1
                    Return "LRFD K-" & i
                Case 2
                    Return "LRFD K-" & i
                Case 3
                    Return "LRFD K-" & i
                Case 4
                    Return "LRFD K-" & i
                Case 5
                    Return "LRFD K-" & "5a"
                Case 6
                    Return "LRFD K-" & "5b"
                Case Else
                    Return "LRFD K-" & i - 1

            End Select
        End Function
        ''' <summary>
        ''' Runs the older LRFD sequence. The end plate call must come first because the stiffener
        ''' checks read RES.Nbear, RES.Pbf and RES.PbfTension afterwards. Results are appended to
        ''' RES.STIFFEQ in index order.
        ''' </summary>
        Public Sub DesignLRFD_13(ByRef C As MOD_SteelConnectionData.SteelConnection,
                                 ByRef RES As MOD_SteelConnectionData.SteelConnectionResults,
                                 ByRef MyL As MOD_Loads.BeamLoad)

            ' Initialize the base plate values if they weren't designed yet
            LRFDEndPlateDesign(C, RES, MyL, False)
            ' Double web angles and welds are mutually exclusive. Exactly one of these two
            ' branches runs.
            If C.UseDoubleWebAngles = True Then
                DesignDoubleWebAngles(C)
            End If
            If C.UseDoubleWebAngles = False Then
                WeldCheck(C, RES, MyL)
            End If
            ' Do Stiffener checks
            RES.STIFFEQ.Add(LRFDEquationK1_1(C, RES.Pbf, RES.PbfTension, RES))

            RES.STIFFEQ.AddRange(LRFDEquationK1_2_3(C, RES.Pbf, RES.PbfTension, RES))
            RES.STIFFEQ.AddRange(LRFDEquationK1_4_5(C, RES.Pbf, RES.PbfTension, RES))
            RES.STIFFEQ.AddRange(LRFDEquationK1_6_7(C, RES.Pbf, RES.PbfTension, RES))

            RES.STIFFEQ.Add(LRFDEquationK1_8(C, RES.Pbf, RES.PbfTension))
            RES.STIFFEQ.Add(LRFDEquationK1_9(C, RES.Pbf, RES.PbfTension, RES, MyL))


            ' Called only after every equation result is in RES.STIFFEQ, so it sees the full set.
            LRFDSTiffenerDesign(C, RES.Pbf, RES.PbfTension, RES)

        End Sub
        ''' <summary>
        ''' Runs the J10 sequence in either LRFD or ASD mode. Each check gets its own resistance
        ''' factor, and alpha_load goes only to the panel shear check.
        ''' </summary>
        Public Sub DesignAISC_360_16(ByRef C As MOD_SteelConnectionData.SteelConnection,
                                     ByRef RES As MOD_SteelConnectionData.SteelConnectionResults,
                                     ByRef MyL As MOD_Loads.BeamLoad, ByRef IsASD As Boolean)


            Dim phi As Double = 0.9
            Dim phi0 As Double = 1.0

            Dim phi1 As Double = 0.75
            Dim phi2 As Double = 0.85
            Dim phi3 As Double = 0.9
            Dim phi4 As Double = 0.9
            Dim alpha_load As Double = 1.0

            ' In ASD mode each factor becomes the reciprocal of a safety factor, for example
            ' 1/1.67 ≈ 0.599. The beam axial force used by the panel shear check is then
            ' multiplied by 1.6.
            If IsASD = True Then
                phi = 1 / 1.67
                phi0 = 1 / 1.5
                phi1 = 1 / 2
                phi2 = 1 / 1.76
                phi3 = 1 / 1.67
                phi4 = 1 / 1.67
                alpha_load = 1.6
            End If
            ' Initialize the base plate values if they weren't designed yet
            LRFDEndPlateDesign(C, RES, MyL, True)

            If C.UseDoubleWebAngles = True Then
                DesignDoubleWebAngles(C)
            End If
            If C.UseDoubleWebAngles = False Then
                WeldCheck(C, RES, MyL)
            End If
            ' Do Stiffener checks


            RES.STIFFEQ.Add(LRFD13_EquationJ10_1(C, RES.Pbf, RES.PbfTension, RES, phi))

            RES.STIFFEQ.AddRange(LRFD13_EquationJ10_2_3(C, RES.Pbf, RES.PbfTension, RES, phi0))
            RES.STIFFEQ.AddRange(LRFD13_EquationJ10_4_5(C, RES.Pbf, RES.PbfTension, RES, phi1))
            ' LRFD13_EquationJ10_6_7 detects LRFD mode by PHI being exactly 0.85. The ASD value
            ' 1/1.76 therefore takes its other branch.
            RES.STIFFEQ.AddRange(LRFD13_EquationJ10_6_7(C, RES.Pbf, RES.PbfTension, phi2))
            RES.STIFFEQ.Add(LRFD13_EquationJ10_8(C, RES.Pbf, RES.PbfTension, phi3))
            RES.STIFFEQ.Add(LRFD13_EquationJ10_9(C, RES.Pbf, RES.PbfTension, RES, MyL, phi4, alpha_load))

            AISC_360_16_STiffenerDesign(C, RES.Pbf, RES.PbfTension, RES, IsASD)

        End Sub

        ''' <summary>
        ''' Same mapping as LRFD2000_SetEquationNames but with J10 labels. With no declared return
        ''' type it returns Object, and any index of 0 or less gives an empty string.
        ''' </summary>
        Public Function LRFD13_SetEquationNames(ByVal i As Integer)
            Select Case i
                Case 1
                    Return "LRFD J10-" & i
                Case 2
                    Return "LRFD J10-" & i
                Case 3
                    Return "LRFD J10-" & i
                Case 4
                    Return "LRFD J10-" & i
                Case 5
                    Return "LRFD J10-" & "5a"
                Case 6
                    Return "LRFD J10-" & "5b"
                Case Is > 6

                    Return "LRFD J10-" & i - 1

                Case Else
                    Return ""

            End Select
        End Function
        ''' <summary>
        ''' Flange local bending check (index 1), evaluated only for tension. The factor kc is 0.5
        ''' at the column top, 1.0 at mid column, and for option 3 it depends on how far the strut
        ''' sits from the end. Where no case sets kc, it stays 0 and so does the resistance.
        ''' </summary>
        Public Function LRFD13_EquationJ10_1(ByRef C As MOD_SteelConnectionData.SteelConnection, MyPcomp As Double, MyPtension As Double, ByRef RES As MOD_SteelConnectionData.SteelConnectionResults, ByRef PHI As Double) As MOD_SteelConnectionData.StiffenerEquationResult

            Dim Rc_strut As Double
            Dim x_cl As Double
            ' Tension arrives as a negative value, so the minimum picks the larger tension when
            ' one exists.
            Dim PbfS As Double = Math.Min(MyPcomp, MyPtension)
            Dim kc As Double
            Dim LRFD_K1_3 As New MOD_SteelConnectionData.StiffenerEquationResult(1)
            LRFD_K1_3.EquationName = LRFD13_SetEquationNames(LRFD_K1_3.Equation)
            Select Case C.StrutLocationOption
                Case 1 ' at column top
                    kc = 0.5
                Case 2 ' middle of column
                    kc = 1.0
                Case 3
                    If C.BasePlateExists = False Then

                        Select Case C.StrutAlignment
                            Case 1 'NOT AA.D',strut to beam gusset ; gusset to beam web welds or bolts'
                                ' x_cl is the strut position minus the strut's projected depth.
                                ' Closer than 10 flange thicknesses counts as an end location (kc
                                ' 0.5).
                                x_cl = C.XstrutLocation - (C.Strut.D / Math.Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * Math.PI / 180))
                                If x_cl < C.Beam.tf * 10 Then
                                    kc = 0.5
                                Else : kc = 1.0
                                End If
                            Case 2 'NOT BB'strut to beam cleat ; cleat to beam flange with weld or Bolt'


                                x_cl = C.XstrutLocation - (C.Strut.bf / Math.Cos(CInt(C.UseStrutAngleBB) * C.StrutAngleBB * Math.PI / 180))
                                If x_cl < C.Beam.tf * 10 Then
                                    kc = 0.5
                                Else : kc = 1.0
                                End If
                        End Select

                    End If
            End Select

            ' No tension means the check does not govern, which is marked by -1 as in the other
            ' checks' skipped entries.
            If PbfS >= 0 Then
                LRFD_K1_3.StiffenersRequired = -1
            Else


                ' For example, kc=1, PHI=0.9, tf=1, Fy=50 gives 0.9*6.25*1*50 = 281.25. A tension
                ' of -300 then needs 18.75 of stiffener force.
                Rc_strut = kc * PHI * 6.25 * C.Beam.tf ^ 2 * C.Beam.Fy


                LRFD_K1_3.ResistanceProvided = Rc_strut
                ' Calculate Stiffener forces required
                If Rc_strut < Math.Abs(PbfS) Then
                    LRFD_K1_3.StiffenersRequired = 1
                    LRFD_K1_3.StiffenerForceReqT = Math.Abs(PbfS) - Rc_strut
                End If

            End If


            Return LRFD_K1_3

        End Function
        ''' <summary>
        ''' Web local yielding check, which fills either index 2 (interior, 5k) or index 3 (end,
        ''' 2.5k). The entry not evaluated is marked -1. The GoTo labels pick the branch: 10 for
        ''' interior, 20 for end, 21 to finish.
        ''' </summary>
        Public Function LRFD13_EquationJ10_2_3(ByRef C As MOD_SteelConnectionData.SteelConnection,
                                         MyPcomp As Double,
                                         MyPtension As Double,
                                         ByRef RES As MOD_SteelConnectionData.SteelConnectionResults, ByRef PHI As Double) As List(Of MOD_SteelConnectionData.StiffenerEquationResult)

            Dim Rn2 As Double
            ' Demand is the larger magnitude of the compression and tension forces.
            Dim PrScomp As Double = Math.Max(Math.Abs(MyPcomp), Math.Abs(MyPtension))


            Dim LRFD_K1_1 As New MOD_SteelConnectionData.StiffenerEquationResult(2)
            LRFD_K1_1.EquationName = LRFD13_SetEquationNames(2)

            Dim LRFD_K1_2 As New MOD_SteelConnectionData.StiffenerEquationResult(3)
            LRFD_K1_2.EquationName = LRFD13_SetEquationNames(3)

            Dim bearing_thickness_strut As Double
            ' Mid-column (option 2) falls straight through to the interior formula. So does any
            ' option other than 1 or 3.
            If C.StrutLocationOption = 2 Then

            Else

                If C.StrutLocationOption = 1 Then
                    GoTo 20
                Else
                    If C.StrutAlignment = 1 Then
                        bearing_thickness_strut = C.Strut.D / 2
                    End If

                    If C.StrutAlignment = 2 Then
                        bearing_thickness_strut = C.Strut.bf / 2
                    End If
                    If C.StrutLocationOption = 3 Then
                        ' The interior form is used only when the strut lies more than one beam
                        ' depth plus half its bearing dimension from the end.
                        If C.XstrutLocation > C.Beam.D + bearing_thickness_strut Then
                            GoTo 10
                        Else
                            GoTo 20
                        End If
                    End If
                End If
            End If

10:         Rn2 = (5 * C.Beam.k + RES.Nbear) * C.Beam.Fy * C.Beam.tw * PHI
            ' For example, k=1, Nbear=4, Fy=50, tw=0.5, PHI=1 gives (5+4)*50*0.5 = 225. The end
            ' form below gives (2.5+4)*25 = 162.5.
            LRFD_K1_1.ResistanceProvided = Rn2
            ' Calculate Stiffener forces required
            If Rn2 < PrScomp Then
                LRFD_K1_1.StiffenersRequired = 1

                ' Tension is negative and compression positive. Each side gets its own excess over
                ' Rn2, so both may be set.
                If MyPtension < 0 And Math.Abs(MyPtension) > Rn2 Then
                    LRFD_K1_1.StiffenerForceReqT = Math.Abs(MyPtension) - Rn2
                End If
                If MyPcomp > 0 And MyPcomp > Rn2 Then
                    LRFD_K1_1.StiffenerForceReqC = MyPcomp - Rn2
                End If


            End If

            ' The end entry is marked -1, and the jump skips the end branch.
            LRFD_K1_2.StiffenersRequired = -1
            GoTo 21
20:
            Rn2 = (2.5 * C.Beam.k + RES.Nbear) * C.Beam.Fy * C.Beam.tw * PHI
            LRFD_K1_2.ResistanceProvided = Rn2
            If Rn2 < PrScomp Then
                LRFD_K1_2.StiffenersRequired = 1
                If MyPtension < 0 And Math.Abs(MyPtension) > Rn2 Then
                    LRFD_K1_2.StiffenerForceReqT = Math.Abs(MyPtension) - Rn2
                End If
                If MyPcomp > 0 And MyPcomp > Rn2 Then
                    LRFD_K1_2.StiffenerForceReqC = MyPcomp - Rn2
                End If
            End If

            ' Reached only through the end branch, so the interior entry is marked -1.
            LRFD_K1_1.StiffenersRequired = -1
21:


            Dim LRFD_K1_1_3 As List(Of MOD_SteelConnectionData.StiffenerEquationResult) = New List(Of MOD_SteelConnectionData.StiffenerEquationResult)
            LRFD_K1_1_3.Add(LRFD_K1_1)
            LRFD_K1_1_3.Add(LRFD_K1_2)


            Return LRFD_K1_1_3


        End Function
        ''' <summary>
        ''' Web crippling check: index 4 for interior, index 5 or 6 for end, split at Nbear/D = 0.2.
        ''' The unused entries are marked -1. The local alpha_load is fixed at 1, so the scaling
        ''' lines leave the values unchanged.
        ''' </summary>
        Public Function LRFD13_EquationJ10_4_5(ByRef C As MOD_SteelConnectionData.SteelConnection,
                                         MyPcomp As Double,
                                         MyPtension As Double,
                                         ByRef RES As MOD_SteelConnectionData.SteelConnectionResults, ByRef PHI As Double) As List(Of MOD_SteelConnectionData.StiffenerEquationResult)

            Dim bearing_thickness_strut As Double
            Dim Rc_strut As Double


            ' A signed maximum, so demand is negative only when both forces are negative (pure
            ' tension), and then every entry is skipped.
            Dim PrScomp As Double = Math.Max(MyPcomp, MyPtension)


            Dim LRFD_K1_4 As New MOD_SteelConnectionData.StiffenerEquationResult(4)
            Dim LRFD_K1_5 As New MOD_SteelConnectionData.StiffenerEquationResult(5)
            Dim LRFD_K1_5b As New MOD_SteelConnectionData.StiffenerEquationResult(6)
            LRFD_K1_4.EquationName = LRFD13_SetEquationNames(4)
            LRFD_K1_5.EquationName = LRFD13_SetEquationNames(5)
            LRFD_K1_5b.EquationName = LRFD13_SetEquationNames(6)
            Dim alpha_load As Double = 1

            If PrScomp < 0 Then
                LRFD_K1_4.StiffenersRequired = -1
                LRFD_K1_5.StiffenersRequired = -1
                LRFD_K1_5b.StiffenersRequired = -1
                GoTo 21
            End If


            If C.StrutLocationOption = 2 Then

            Else

                If C.StrutLocationOption = 1 Then
                    GoTo 20
                Else
                    If C.StrutAlignment = 1 Then
                        bearing_thickness_strut = C.Strut.D / 2
                    End If

                    If C.StrutAlignment = 2 Then
                        bearing_thickness_strut = C.Strut.bf / 2
                    End If
                    If C.StrutLocationOption = 3 Then
                        ' The interior threshold here is half the beam depth plus half the strut
                        ' bearing dimension, shorter than in the local yielding check.
                        If C.XstrutLocation > C.Beam.D / 2 + bearing_thickness_strut Then
                            GoTo 10
                        Else
                            GoTo 20
                        End If
                    End If
                End If
            End If

10:         Rc_strut = PHI * 0.8 * C.Beam.tw ^ 2 * (1 + 3 * (RES.Nbear / C.Beam.D) * (C.Beam.tw / C.Beam.tf) ^ 1.5) * (C.Beam.E * C.Beam.Fy * C.Beam.tf / C.Beam.tw) ^ 0.5
            Rc_strut = Rc_strut * alpha_load
            LRFD_K1_4.ResistanceProvided = Rc_strut
            LRFD_K1_4.StiffenersRequired = 0
            If RES.Pbf > Rc_strut Then
                LRFD_K1_4.StiffenersRequired = 1
                LRFD_K1_4.StiffenerForceReqC = PrScomp - Rc_strut

            End If

            LRFD_K1_5.StiffenersRequired = -1
            LRFD_K1_5b.StiffenersRequired = -1
            GoTo 21
20:

            ' For a short bearing (Nbear/D ≤ 0.2) the 1 + 3(N/d) form applies. For example,
            ' Nbear=4, D=20 gives 0.2, which still uses this form.
            If RES.Nbear / C.Beam.D <= 0.2 Then
                Rc_strut = PHI * 0.4 * C.Beam.tw ^ 2 * (1 + 3 * (RES.Nbear / C.Beam.D) * (C.Beam.tw / C.Beam.tf) ^ 1.5) * (C.Beam.E * C.Beam.Fy * C.Beam.tf / C.Beam.tw) ^ 0.5
                Rc_strut = Rc_strut * alpha_load
                LRFD_K1_5.ResistanceProvided = Rc_strut
                LRFD_K1_4.StiffenersRequired = -1
                LRFD_K1_5.StiffenersRequired = 0
                LRFD_K1_5b.StiffenersRequired = -1
                LRFD_K1_5b.ResistanceProvided = 0
                If RES.Pbf > Rc_strut Then
                    LRFD_K1_5.StiffenersRequired = 1
                    LRFD_K1_5.StiffenerForceReqC = PrScomp - Rc_strut

                End If
            End If
            ' For a longer bearing the 4N/d - 0.2 form applies. At N/d = 0.25 the bracket is 1 +
            ' 0.8*(tw/tf)^1.5.
            If RES.Nbear / C.Beam.D > 0.2 Then
                Rc_strut = PHI * 0.4 * C.Beam.tw ^ 2 * (1 + (4 * RES.Nbear / C.Beam.D - 0.2) * (C.Beam.tw / C.Beam.tf) ^ 1.5) * (C.Beam.E * C.Beam.Fy * C.Beam.tf / C.Beam.tw) ^ 0.5
                Rc_strut = Rc_strut * alpha_load
                LRFD_K1_5b.ResistanceProvided = Rc_strut
                LRFD_K1_4.StiffenersRequired = -1
                LRFD_K1_5.StiffenersRequired = -1
                LRFD_K1_5b.StiffenersRequired = 0
                LRFD_K1_5.ResistanceProvided = 0
                If RES.Pbf > Rc_strut Then
                    LRFD_K1_5b.StiffenersRequired = 1
                    LRFD_K1_5b.StiffenerForceReqC = PrScomp - Rc_strut

                End If
            End If

            ' After either end form, the interior entry is left marked -1.
            LRFD_K1_4.StiffenersRequired = -1
21:

            Dim LRFD_K1_4_5 As List(Of MOD_SteelConnectionData.StiffenerEquationResult) = New List(Of MOD_SteelConnectionData.StiffenerEquationResult)
            LRFD_K1_4_5.Add(LRFD_K1_4)
            LRFD_K1_4_5.Add(LRFD_K1_5)
            LRFD_K1_4_5.Add(LRFD_K1_5b)
            Return LRFD_K1_4_5
        End Function
        ''' <summary>
        ''' Web sidesway buckling check: index 7 when the flange is restrained, index 8 when it is
        ''' not. The coefficient alpha_compare is halved when the beam moment reaches the yield
        ''' moment Sxx*Fy.
        ''' </summary>
        Public Function LRFD13_EquationJ10_6_7(ByRef C As MOD_SteelConnectionData.SteelConnection,
                                         MyPcomp As Double,
                                         MyPtension As Double, ByRef PHI As Double) As List(Of MOD_SteelConnectionData.StiffenerEquationResult)


            Dim Pyf, lambda_p, Rn, PrScomp As Double
            Dim alpha_compare As Double = 960000
            Pyf = C.Beam.Sxx * C.Beam.Fy
            ' PHI 0.85 marks LRFD, where Mbeam is compared directly. Otherwise Mbeam is first
            ' multiplied by 1.5.
            If PHI = 0.85 Then
                If C.Mbeam >= Pyf Then
                    alpha_compare = alpha_compare * 0.5
                End If
            Else
                If 1.5 * C.Mbeam >= Pyf Then
                    alpha_compare = alpha_compare * 0.5
                End If
            End If
            Dim LRFD_K1_6 As New MOD_SteelConnectionData.StiffenerEquationResult(7)
            Dim LRFD_K1_67 As New MOD_SteelConnectionData.StiffenerEquationResult(8)
            LRFD_K1_6.EquationName = LRFD13_SetEquationNames(7)
            LRFD_K1_67.EquationName = LRFD13_SetEquationNames(8)
            LRFD_K1_6.EquationName = LRFD13_SetEquationNames(7)
            LRFD_K1_67.EquationName = LRFD13_SetEquationNames(8)
            PrScomp = Math.Max(MyPcomp, MyPtension)

            If PrScomp < 0 Then
                LRFD_K1_6.StiffenersRequired = -1
                LRFD_K1_67.StiffenersRequired = -1
            Else

                ' lambda_p is the web slenderness T/tw divided by the unbraced length (scaled by
                ' 12) over bf. It appears cubed in both formulas below.
                lambda_p = C.Beam.T / C.Beam.tw / (C.Lunbraced * 12 / C.Beam.bf)

                ' Restrained flanges use 1 + 0.4r³ up to r = 2.3. Unrestrained flanges use 0.4r³
                ' only below r = 1.7. For example, at r = 1 the factors are 1.4 and 0.4.
                If C.FlangeRestrained = True And lambda_p <= 2.3 Then

                    Rn = PHI * alpha_compare * C.Beam.tw ^ 3 * C.Beam.tf / C.Beam.T ^ 2 * (1 + 0.4 * (C.Beam.T / C.Beam.tw / (C.Lunbraced * 12 / C.Beam.bf)) ^ 3)
                    LRFD_K1_6.ResistanceProvided = Rn

                    If Rn < PrScomp Then
                        LRFD_K1_6.StiffenersRequired = 1
                        LRFD_K1_6.StiffenerForceReqC = PrScomp - Rn
                    End If
                    LRFD_K1_67.StiffenersRequired = -1
                ElseIf C.FlangeRestrained = False And lambda_p < 1.7 Then
                    Rn = PHI * alpha_compare * C.Beam.tw ^ 3 * C.Beam.tf / C.Beam.T ^ 2 * (0.4 * (C.Beam.T / C.Beam.tw / (C.Lunbraced * 12 / C.Beam.bf)) ^ 3)
                    LRFD_K1_67.ResistanceProvided = Rn
                    If Rn < PrScomp Then
                        LRFD_K1_67.StiffenersRequired = 1
                        LRFD_K1_67.StiffenerForceReqC = PrScomp - Rn
                    End If
                    LRFD_K1_6.StiffenersRequired = -1
                Else
                    LRFD_K1_6.StiffenersRequired = -1
                    LRFD_K1_67.StiffenersRequired = -1
                End If

            End If
            Dim LRFD_K1_6_7 As List(Of MOD_SteelConnectionData.StiffenerEquationResult) = New List(Of MOD_SteelConnectionData.StiffenerEquationResult)
            LRFD_K1_6_7.Add(LRFD_K1_6)
            LRFD_K1_6_7.Add(LRFD_K1_67)

            Return LRFD_K1_6_7
        End Function

        ''' <summary>
        ''' Web compression buckling check (index 9), evaluated only for positive demand.
        ''' </summary>
        Public Function LRFD13_EquationJ10_8(ByRef C As MOD_SteelConnectionData.SteelConnection,
                                         MyPcomp As Double,
                                         MyPtension As Double, ByRef PHI As Double) As MOD_SteelConnectionData.StiffenerEquationResult

            Dim Rn As Double
            Dim PrScomp As Double = Math.Max(MyPcomp, MyPtension)


            Dim LRFD_K1_8 As New MOD_SteelConnectionData.StiffenerEquationResult(9)
            LRFD_K1_8.EquationName = LRFD13_SetEquationNames(9)
            Dim alpha_load As Double = 1
            If PrScomp <= 0 Then
                LRFD_K1_8.StiffenersRequired = -1

            Else

                ' For example, PHI=0.9, tw=0.5, E=29000, Fy=50, T=15 gives
                ' 0.9*24*0.125*√1,450,000/15 ≈ 0.9*3*1204.2/15 ≈ 216.7.
                Rn = PHI * 24 * C.Beam.tw ^ 3 * (C.Beam.E * C.Beam.Fy) ^ 0.5 / C.Beam.T
                Rn = Rn * alpha_load
                LRFD_K1_8.ResistanceProvided = Rn
                LRFD_K1_8.StiffenersRequired = 0

                ' Calculate Stiffener forces required
                If Rn < PrScomp Then
                    LRFD_K1_8.StiffenersRequired = 1
                    LRFD_K1_8.StiffenerForceReqC = PrScomp - Rn


                End If
            End If


            Return LRFD_K1_8
        End Function
        ''' <summary>
        ''' Same panel shear procedure as LRFDEquationK1_9, using the caller's PHI and multiplying
        ''' the beam axial force by alpha_load (1.6 in ASD). This moves the 0.4*Pyb and 0.75*Pyb
        ''' thresholds.
        ''' </summary>
        Public Function LRFD13_EquationJ10_9(ByRef C As MOD_SteelConnectionData.SteelConnection, MyPcomp As Double, MyPtension As Double, ByRef RES As MOD_SteelConnectionData.SteelConnectionResults, ByRef MyL As MOD_Loads.BeamLoad, ByRef PHI As Double, ByRef alpha_load As Double) As MOD_SteelConnectionData.StiffenerEquationResult
            ' Compute required Panel Web Shear
            Dim PrBeamFl As Double = Math.Abs(C.PaBeam) * alpha_load
            Dim PhiPv As Double
            Dim Fy = C.Beam.Fy
            Dim Dc = C.Beam.D
            Dim twb = C.Beam.tw
            Dim bfb = C.Beam.bf
            Dim tfb = C.Beam.tf
            Dim Lb, Lb1 As Double
            Dim Ab, Pyb As Double
            Dim Ectr = New MOD_SteelConnectionData.StiffenerEquationResult(10)
            Ectr.EquationName = LRFD13_SetEquationNames(10)
            Ab = (2 * C.Beam.bf * C.Beam.tf) + ((C.Beam.D - 2 * C.Beam.tf) * C.Beam.tw)
            If Ab <= 0.0 Then
                Ab = 0.00001
            End If
            Pyb = C.Beam.Fy * Ab
            Dim Ktype As String
            Try

                ' Bearing length rules match LRFDEquationK1_9: three layouts, the CInt flag trick
                ' on the angles, and base plate thickness added last.
                If C.UseDoubleWebAngles = False And C.BasePlateExists = False And C.UseMomentAngles = False Then
                        Select Case C.StrutAlignment
                            Case 1 'NOT AA.D',strut to beam gusset ; gusset to beam web welds or bolts'
                                Lb = C.Strut.D / Math.Cos(C.StrutAngleAA * Math.PI / 180 * CInt(C.UseStrutAngleAA))

                            Case 2 'NOT BB'strut to beam cleat ; cleat to beam flange with weld or Bolt'
                                Lb = 2 / 3 * C.Strut.bf / Math.Cos(C.StrutAngleBB * Math.PI / 180 * CInt(C.UseStrutAngleBB))
                                Lb1 = (C.Strut.D - (C.Strut.tf * 2)) / Math.Cos(C.StrutAngleAA * Math.PI / 180 * CInt(C.UseStrutAngleAA))
                                If Lb1 > bfb Then
                                    Lb = C.Strut.tw / Math.Cos(C.StrutAngleAA * Math.PI / 180 * CInt(C.UseStrutAngleAA))
                                End If
                        End Select
                    End If
                    If C.UseDoubleWebAngles = True And C.BasePlateExists = False And C.UseMomentAngles = False Then
                        Select Case C.StrutAlignment
                            Case 1 'AA.D',strut to beam through double angles'
                                Lb = Math.Max(C.WebAnglesLtoBeam - RES.Nbear, 0.1)
                            Case 2 'NOT BB'strut to beam cleat ; cleat to beam flange with weld or Bolt'
                                Lb = C.WebAnglesWtoBeam * 2
                        End Select
                    End If
                    If C.UseDoubleWebAngles = False And C.BasePlateExists = True And C.UseMomentAngles = False Then
                        Select Case C.StrutAlignment
                            Case 1 'NOT AA.D',strut to beam gusset ; gusset to beam web welds or bolts'
                                Lb = C.Strut.D / Math.Cos(C.StrutAngleAA * Math.PI / 180 * CInt(C.UseStrutAngleAA))

                            Case 2 'NOT BB'strut to beam cleat ; cleat to beam flange with weld or Bolt'
                                Lb = 2 / 3 * C.Strut.bf / Math.Cos(C.StrutAngleBB * Math.PI / 180 * CInt(C.UseStrutAngleBB))
                                Lb1 = (C.Strut.D - (C.Strut.tf * 2)) / Math.Cos(C.StrutAngleAA * Math.PI / 180 * CInt(C.UseStrutAngleAA))
                                If Lb1 > bfb Then
                                    Lb = C.Strut.tw / Math.Cos(C.StrutAngleAA * Math.PI / 180 * CInt(C.UseStrutAngleAA))
                                End If
                        End Select
                        Lb = Lb + C.BasePlate.T
                    End If
                    If C.ConsiderPanelDeformation = False Then
                        If PrBeamFl <= (0.4 * Pyb) Then
                            PhiPv = (0.6 * Fy * Dc * twb)
                            Ktype = "J10-9"
                        Else
                            PhiPv = (0.6 * Fy * Dc * twb) * (1.4 - (PrBeamFl / Pyb))
                            Ktype = "J10-10"
                        End If
                    End If
                    If C.ConsiderPanelDeformation = True Then
                        ' A zero Lb is sent to the Catch, which reports the check as not
                        ' applicable with zero resistance.
                        If Lb = 0 Then Throw New DivideByZeroException()
                        If PrBeamFl <= (0.75 * Pyb) Then
                            PhiPv = (0.6 * Fy * Dc * twb) * (1 + (3 * bfb * tfb ^ 2) / (Lb * Dc * twb))
                        Ktype = "J10-11"
                    Else
                        PhiPv = (0.6 * Fy * Dc * twb) * (1 + (3 * bfb * tfb ^ 2) / (Lb * Dc * twb))
                        PhiPv = PhiPv * (1.9 - (1.2 * PrBeamFl / Pyb))
                            Ktype = "LRFD J10-12"
                        End If
                    End If
                Ectr.EquationName = Ktype & " Panel Web Shear "

            Catch ex As Exception
                PhiPv = 0.0
                Ktype = "Panel Web Shear Does Not Apply"
            End Try

            ' Set after the Try block, so it holds on both paths.
            Ectr.EquationName = "Panel Web Shear " & Ktype
            Ectr.ResistanceProvided = PhiPv * PHI

            ' Check the design of required Panel Web Shear
            Dim MyRv As Double = WebShear(C, C.Vy, MyPcomp, MyPtension, MyL)

            ' Compute required force in diagonal stiffener (per side)
            Dim a_theta As Double
            Try
                ' If EffectiveDb fails, a 45 degree panel angle is used.
                a_theta = Math.Atan(EffectiveDb(C, RES) / C.Beam.D)
            Catch ex As Exception
                a_theta = 45 / 180 * Math.PI
            End Try
            ' As in the K1-9 check, the shortfall uses PhiPv with PHI applied and is divided
            ' by cos theta, floored at 0.
            Ectr.StiffenerForceReqT = Math.Max(0, (MyRv - PhiPv * PHI) / Math.Cos(a_theta))
            Ectr.StiffenerForceReqC = Ectr.StiffenerForceReqT
            Return Ectr

        End Function
        ''' <summary>
        ''' Required panel web shear. The sign of the beam moment Mx decides whether the shear MyV
        ''' is subtracted from or added to each strut force, and the larger magnitude is returned.
        ''' For example, Pcomp=100, Ptension=-80, V=20 gives 100 when Mx ≥ 0 and 120 when Mx &lt; 0.
        ''' Any other StrutAlignment returns 0.
        ''' </summary>
        Public Function WebShear(ByRef C As MOD_SteelConnectionData.SteelConnection,
                               ByVal MyV As Double, ByVal MyPcomp As Double, ByVal MyPtension As Double, ByRef MyL As MOD_Loads.BeamLoad) As Double
            Select Case C.StrutAlignment
                Case 1 'NOT AA.D',strut to beam gusset ; gusset to beam web welds or bolts'
                    If MyL.Mx >= 0 Then
                        WebShear = Math.Max(Math.Abs(MyPcomp - MyV), Math.Abs(MyPtension - MyV))
                    Else
                        WebShear = (Math.Max(Math.Abs(MyPcomp + MyV), Math.Abs(MyPtension + MyV)))
                    End If


                Case 2 'NOT BB'strut to beam cleat ; cleat to beam flange with weld or Bolt'
                    If MyL.Mx >= 0 Then
                        WebShear = Math.Max(Math.Abs(MyPcomp - MyV), Math.Abs(MyPtension - MyV))
                    Else
                        WebShear = (Math.Max(Math.Abs(MyPcomp + MyV), Math.Abs(MyPtension + MyV)))
                    End If

            End Select
        End Function

    End Class

End Module
End Namespace
