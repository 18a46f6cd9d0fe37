' These routines fill a StressPoint's per-trace arrays along a pile axis, from the pile top at
' index 0 to the tip at index nF. SetStressPointBasicProperties resizes the arrays and calls
' SetStressPointMesh to place the traces. It then sets, for each trace, pore pressure, effective
' and total vertical stress, soil, OCR, friction angle, cohesion and bond from a boring adjusted
' at that trace's X. The drilled-pile and micropile bond routines then overwrite c (and fr) where
' a section's external material calls for bond. SetStressPointSHeffect and
' SetStressPointSurfaceAngles read SVeff, SL, OCR, c and fr, so they must run after the basic
' pass.
Imports DEEPEX2014.MOD_CodeLookUp.Table_Lookup
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_HelicalPileResults


Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis

    Partial Public Class PileAnalysisCalculator
        ''' <summary>
        ''' Precondition: nF is at least 1, because SetStressPointMesh divides by nF. After this
        ''' call, SVeff, SVtot, U, SL, OCR, fr, c and q are filled for every index 0..nF. Later
        ''' routines in this class read these values.
        ''' </summary>
        Sub SetStressPointBasicProperties(
            ByVal MyN As Int32,
            ByVal MyB1 As Boring,
            ByVal nF As Int32,
            ByRef MyU As Int32,
            ByRef MySoils As List(Of Soil),
            ByRef tempUserCode As General_SoilCode,
            ByRef DS As DesignSection,
            ByRef UseSoilBonds As Boolean,
            ByRef UseCustomLineMode As Boolean,
            ByRef UseSlopeCodeB As Boolean,
            ByRef tempECHO As String,
            ByRef STRP As StressPoint,
            ishelical As Boolean,
            ByRef HP As Helical_Pile,
            ByRef HRES As HelicalPileResults,
            ByVal OptionLimitSVEtoTopOfPile As Boolean,
            optpassfromFEM As Boolean,
            ByRef TopPileAngle As Double, ByRef P3 As Project3D_Deep)
            'initialize traces and cylinders
            ReDim STRP.c(nF)
            ' ReDim to nF gives nF+1 slots, one per trace from pile top (0) to tip (nF). Plain
            ' ReDim discards any earlier contents.
            ReDim STRP.X(nF)
            ReDim STRP.Y(nF)
            ReDim STRP.Z(nF) '(x,y,z) coordinates of the traces
            ReDim STRP.Vpile(nF) 'volume per unit length of pile
            ReDim STRP.Omega(nF) 'perimeter of pile
            ReDim STRP.NHsectionID(nF)
            ReDim STRP.percentageL(nF)
            ReDim STRP.Lid(nF)

            ReDim STRP.PER(nF)
            ReDim STRP.SHeff(nF)
            ReDim STRP.SVeff(nF)
            ReDim STRP.SVtot(nF)
            ReDim STRP.fr(nF)
            ReDim STRP.tf_shaft(nF)
            ReDim STRP.tf_shaftForTorque(nF)
            ReDim STRP.tf_cylinder(nF)
            ReDim STRP.q(nF)
            ReDim STRP.U(nF)
            ReDim STRP.SL(nF)
            ReDim STRP.OCR(nF)
            ' Preserve keeps existing shaft and cylinder diameters when the trace count changes;
            ' the other arrays here are cleared.
            ReDim Preserve STRP.D_Shaft(nF)
            ReDim Preserve STRP.D_Cylinder(nF)
            ReDim STRP.MyXML(nF)

            'initialize p - y elements and axial springs
            ReDim STRP.PYpileRES(nF)
            ' Axial springs, surface angles and the Ka/Kh/Kp arrays get their values later, KhLat
            ' in SetStressPointSHeffect and the others in SetStressPointSurfaceAngles.
            ReDim STRP.AxialSpring(nF)
            ReDim STRP.AxialSpringTension(nF)
            ReDim STRP.MySurfaceAng(nF)
            ReDim STRP.KaLat(nF)
            ReDim STRP.KhLat(nF)
            ReDim STRP.KpLat(nF)


            ' N60 is re-dimensioned twice; only the resulting size matters.
            ReDim STRP.N60(nF)
            ReDim STRP.N60(nF)
            ReDim STRP.N60_NotDepthCorrected(nF)
            ReDim STRP.Nspt(nF)
            Dim BumpB(nF) As Double
            Dim I As Int32
            Dim NB As Int32
            Dim MyZ As Double
            Dim U As Double
            Dim dummy As Int32

            Dim U_belowPile As Double
            Dim SVabove As Double
            Dim SVrecal As Double

            Dim SVabsolute_adjusting As Double


            'factors needed to convert SVeff from p.s.f.
            Dim ConvSV As Double = 1000
            'factors needed to convert cohesion variable
            Dim ConvQ As Double
            ' ConvSV ends as the reciprocal of ConvC in both unit branches. ConvQ is 0.144 when
            ' MyU is 1, otherwise ConvC, and it is multiplied by a further 10000 when MyU is 5.
            If MyU = 1 Then
                ConvSV = 1 / DS.ProjectInfo.ConvC
                ConvQ = 0.144
            Else
                ConvSV = 1 / DS.ProjectInfo.ConvC
                ConvQ = DS.ProjectInfo.ConvC
                If MyU = 5 Then ConvQ *= 10000
            End If


            Dim PileAngleRad = HP.Angle * Math.PI / 180.0

            ' Coordinates must exist before the loop below, which reads STRP.X and STRP.Z at every
            ' trace.
            SetStressPointMesh(STRP, nF, HP, TopPileAngle)

            'find ground surface elevation at the pile top
            Dim HZtop1 As Double = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, HP.X, DS, P3)

            ' When enabled, the vertical effective stress at the pile top is stored in SVabove and
            ' subtracted from every trace, so SVeff counts only the overburden below the pile top.
            ' When disabled, SVabove stays 0 and SVeff is the full value.
            If OptionLimitSVEtoTopOfPile Then
                I = 0
                MyZ = MODwater.Water_EL(MyN, STRP.X(I), DS, dummy, DS.Staging(0).S(MyN))
                U = MODwater.Water_UatXYZ(MyN, DS, STRP.X(I), STRP.Z(I), 0.0, DS.ProjectInfo)

                ' This uses a copy of MyB1 with the same custom-line and zone adjustments applied
                ' to each point's boring.
                Dim B0 As New Boring(False)
                ' The top-of-pile boring gets the same layer-line and zone adjustments as each
                ' trace's boring. This keeps the subtracted value consistent with the per-trace
                ' values.
                MyB1.CopyTo(B0, False, False)
                If UseCustomLineMode = True Then
                    DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, STRP.X(I), DS, B0, MySoils, P3)
                End If
                If DS.SoilZones.Count > 0 Then SoilZone.AdjustBoringForZones(B0, MyN, STRP.X(I), MySoils, DS.SoilZones)
                ' SVabove is evaluated at trace 0, which SetStressPointMesh sets to the pile top
                ' (HP.X, HP.Z).
                SVabove = MOD_DeepCalculator.SVE(P3.Slabs, MyN, STRP.X(I), STRP.Z(I), MyZ, U, B0, True, MyU, MySoils, DS, True, False, SoilCodes(0), False, P3)

            End If

            'go down from top of pile mesh
            Try
                I = 0
                ' Each iteration works on a fresh Boring copied from MyB1, so the layer-line and
                ' zone adjustments made at one X do not carry over to the next trace.
                For I = 0 To nF

                    Dim B2 As New Boring(False)
                    MyB1.CopyTo(B2, False, False)
                    ' -1 marks the uncorrected N60 as not yet set for this trace.
                    STRP.N60_NotDepthCorrected(I) = -1.0
                    STRP.MyXML(I) = New MyXML_Result

                    Dim EC_Display As Double = HZtop1 - STRP.Z(I)

                    ' The water elevation comes from stage 0. U is the pore pressure at the
                    ' trace's own (X, Z) and is stored for the total-stress sum below.
                    MyZ = MODwater.Water_EL(MyN, STRP.X(I), DS, dummy, DS.Staging(0).S(MyN))
                    U = MODwater.Water_UatXYZ(MyN, DS, STRP.X(I), STRP.Z(I), 0.0, DS.ProjectInfo)
                    STRP.U(I) = U

                    'build around the pile
                    If UseCustomLineMode = True Then
                        DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, STRP.X(I), DS, B2, MySoils, P3)
                    End If

                    If DS.SoilZones.Count > 0 Then SoilZone.AdjustBoringForZones(B2, MyN, STRP.X(I), MySoils, DS.SoilZones)

                    ' Effective vertical stress at this trace, reduced by SVabove when the
                    ' top-of-pile option is on.
                    STRP.SVeff(I) = MOD_DeepCalculator.SVE(P3.Slabs, MyN, STRP.X(I), STRP.Z(I), MyZ, U, B2, True, MyU, MySoils, DS, True, False, SoilCodes(0), False, P3) - SVabove

                    ' A negative result happens when SVabove exceeds the stress at the trace. Both
                    ' stresses are then recomputed against one common water level, and the
                    ' top-of-pile value is subtracted again.
                    If STRP.SVeff(I) < 0 Then
                        U_belowPile = MODwater.Water_UatXYZ(MyN, DS, STRP.X(I), STRP.Z(0), 0.0, DS.ProjectInfo)
                        ' SVrecal is the trace elevation plus the pressure head of U. For example,
                        ' Z = -5 with a head of 3 gives a water level of -2, used in both SVE
                        ' calls below.
                        SVrecal = STRP.Z(I) + U / (DS.Staging(0).Water.g * DS.ProjectInfo.ConvG)
                        ' Stress at the pile top (Z(0)) with the pore pressure there but the
                        ' trace-based water level. This becomes the new amount to subtract.
                        SVabsolute_adjusting = MOD_DeepCalculator.SVE(P3.Slabs, MyN, STRP.X(I), STRP.Z(0), SVrecal, U_belowPile, B2, True, MyU, MySoils, DS, True, False, SoilCodes(0), False, P3)

                        ' The trace's stress under the same water level, minus the adjusted top
                        ' value. It is not clamped, so it can still be negative.
                        STRP.SVeff(I) = MOD_DeepCalculator.SVE(P3.Slabs, MyN, STRP.X(I), STRP.Z(I), SVrecal, U, B2, True, MyU, MySoils, DS, True, False, SoilCodes(0), False, P3) - SVabsolute_adjusting
                    End If
                    ' Total vertical stress is effective stress plus the pore pressure found for
                    ' this trace.
                    STRP.SVtot(I) = STRP.SVeff(I) + U
                    STRP.SL(I) = SoilAt_XYZ(MyN, STRP.X(I), STRP.Z(I), DS, B2, MySoils, tempUserCode, False, False, UseSlopeCodeB, False, P3.Slabs, P3, 0)

                    'get soil layer
                    NB = LayerAt_XYZ(MyN, STRP.X(I), STRP.Z(I), DS, B2, False, P3.Soils, P3)
                    ' A negative layer index means no boring layer was found at the point. OCR
                    ' then falls back to 1.0, that is, normally consolidated.
                    If NB >= 0 Then
                        STRP.OCR(I) = B2.OCR(NB)
                    Else
                        STRP.OCR(I) = 1.0
                    End If

                    STRP.fr(I) = CDbl(STRP.SL(I).FR)
                    ' Dividing by ConvSV multiplies the soil cohesion by DS.ProjectInfo.ConvC,
                    ' because ConvSV is its reciprocal.
                    STRP.c(I) = STRP.SL(I).c / ConvSV
                    ' Negative bond values are clamped to 0.
                    STRP.q(I) = Math.Max(STRP.SL(I).Bond, 0)

                Next I

            Catch ex As Exception
                ' The index of the failing trace is captured before the bare Throw rethrows the
                ' original exception, keeping its stack trace.
                Dim q33 = I
                Throw
            End Try
        End Sub


        ''' <summary>
        ''' Maps the section at NHsectionID to a pile category code. Helical piles return 0. Section
        ''' type 3 with steel beam type 0 gives 5. Other type 3 sections give 0 if the tip is
        ''' plugged and 5 if not, and tapered overrides both with 6. Type 4 gives 1. Any other type
        ''' gives 2 when the external material is 1 and 0 otherwise. The result is returned untyped
        ''' (Object).
        ''' </summary>
        Function ReturnNorlundPileType(ByRef NHsectionID As Int32, ByRef IsTaperedB As Boolean, ByRef HP As Helical_Pile, ByRef NonHelicalSections As List(Of Object))
            Dim NorlundID As Int32
            If HP.isHelical = True Then
                Return 0
            Else
                Select Case NonHelicalSections(NHsectionID).SectionType
                    Case Is = 3
                        If NonHelicalSections(NHsectionID).getSteelBeamType = 0 Then
                            NorlundID = 5
                        Else
                            NorlundID = 0
                            If HP.PileTipIsPlugged = False Then NorlundID = 5
                            ' Checked last, so a tapered section returns 6 even when the tip is
                            ' unplugged.
                            If IsTaperedB = True Then NorlundID = 6
                        End If
                    Case Is = 4
                        NorlundID = 1
                    Case Else
                        If NonHelicalSections(NHsectionID).getExternalMaterial = 1 Then
                            NorlundID = 2
                        Else
                            NorlundID = 0
                        End If
                End Select
            End If
            Return NorlundID
        End Function

        ''' <summary>
        ''' Only pile install methods 1 and 3 are processed; others return at once. For traces in
        ''' soil type 5 whose section has external material 1, the cohesion c is replaced according
        ''' to HA.DrilledPile_MethodSideRock: left as is (0), the layer bond times ConvQ (1), or the
        ''' FHWA rock side resistance (2).
        ''' </summary>
        Sub DrilledPile_AdjustSideForBonds(ByVal MyN As Int32,
                                 ByVal MyB As Boring,
                                 ByVal nF As Int32,
                                 ByRef MyU As Int32,
                                 ByRef MySoils As List(Of Soil),
                                 ByRef tempUserCode As General_SoilCode,
                                 ByRef DS As DesignSection,
                                 ByRef UseSoilBonds As Boolean,
                                 ByRef UseCustomLineMode As Boolean,
                                 ByRef UseSlopeCodeB As Boolean,
                                 ByRef tempECHO As String,
                                 ByRef STRP As StressPoint,
                                 ByRef HA As Helical_Analysis_Settings,
                                 ByRef HP As Helical_Pile, ByRef NonHelicalSections As List(Of Object))

            Dim I As Int32
            Dim nH = STRP.X.GetUpperBound(0)
            If HP.PileInstallMethod = 3 Or HP.PileInstallMethod = 1 Then
                'do nothing
            Else
                Exit Sub
            End If
            Dim ConvQ As Double
            If MyU = 1 Then
                ConvQ = 0.144
            Else
                ConvQ = DS.ProjectInfo.ConvC
                If MyU = 5 Then ConvQ *= 10000
            End If
            Dim LL As Object, L0 As Int32
            For I = 0 To nH
                ' LL is the distance from the pile top measured in the X-Z plane only; Y offsets
                ' are ignored here.
                LL = (Math.Sqrt((STRP.X(I) - STRP.X(0)) ^ 2.0 + (STRP.Z(I) - STRP.Z(0)) ^ 2.0))

                Dim lengthindex As Int32
                ' Picks the first length segment whose range contains LL. If none matches, L0
                ' keeps its value from the previous trace, or 0 for the first one.
                For lengthindex = 1 To HP.Li.Count
                    If HP.Li(lengthindex - 1).isWithIn(LL) Then
                        L0 = lengthindex - 1
                        Exit For
                    End If
                Next

                Dim UseBond As Boolean
                ' Only soil type 5 is considered for bond. Material 0 or 2 disables it, and
                ' material 1 enables it.
                If STRP.SL(I).SoilType = 5 Then
                    If NonHelicalSections(HP.Li(L0).NonHelicalIndex).getExternalMaterial = 0 Then
                        UseBond = False
                    ElseIf NonHelicalSections(HP.Li(L0).NonHelicalIndex).getExternalMaterial = 2 Then
                        UseBond = False
                    ElseIf NonHelicalSections(HP.Li(L0).NonHelicalIndex).getExternalMaterial = 1 Then
                        UseBond = True
                    End If

                    If UseBond Then
                        Select Case HA.DrilledPile_MethodSideRock
                            Case 0
                                'do nothing
                            Case 1  'use FHWA Li, brown & lian (1999) methods for drilled shafts in rock
                                UseBond = True
                                STRP.c(I) = STRP.SL(I).Bond * ConvQ
                            Case 2    'Use FHWA Recommendations fro Pullout Capacity in Intact Rock
                                UseBond = True
                                Dim FHWA_Drilled As New FHWA_DRILLED_PILE_METHODS
                                ' The rock compressive strength, scaled by ConvQ, feeds the FHWA
                                ' side-resistance routine together with the C factor, RQD and
                                ' whether joints are open.
                                Dim SVE_xx As Double = STRP.SL(I).RockQu * ConvQ
                                Dim SFn = FHWA_Drilled.FHWA_Rock_Fsn(SVE_xx, HA.DrilledPile_Cfactor_Rock, DS.ProjectInfo, STRP.SL(I).RQD, STRP.SL(I).Rock_JointsOpen)
                                STRP.c(I) = SFn
                        End Select
                    End If
                End If
            Next I

        End Sub

        ''' <summary>
        ''' Applies to the same install methods (1 and 3) as the drilled-pile routine but without a
        ''' soil-type filter. Wherever the trace's section has external material 1, side resistance
        ''' becomes purely adhesive: c takes the bond to concrete walls and fr is set to 0.
        ''' </summary>
        Sub MicroPile_AdjustSideForBonds(ByVal MyN As Int32,
                     ByVal MyB As Boring,
                     ByVal nF As Int32,
                     ByRef MyU As Int32,
                     ByRef MySoils As List(Of Soil),
                     ByRef tempUserCode As General_SoilCode,
                     ByRef DS As DesignSection,
                     ByRef UseSoilBonds As Boolean,
                     ByRef UseCustomLineMode As Boolean,
                     ByRef UseSlopeCodeB As Boolean,
                     ByRef tempECHO As String,
                     ByRef STRP As StressPoint,
                     ByRef HA As Helical_Analysis_Settings,
                     ByRef HP As Helical_Pile, ByRef NonHelicalSections As List(Of Object))
            Dim I As Int32
            Dim nH = STRP.X.GetUpperBound(0)
            If HP.PileInstallMethod = 3 Or HP.PileInstallMethod = 1 Then
                'do nothing
            Else
                Exit Sub
            End If
            Dim ConvQ As Double
            If MyU = 1 Then
                ConvQ = 0.144
            Else
                ConvQ = DS.ProjectInfo.ConvC
                If MyU = 5 Then ConvQ *= 10000
            End If
            Dim LL As Object, L0 As Int32
            For I = 0 To nH
                LL = (Math.Sqrt((STRP.X(I) - STRP.X(0)) ^ 2.0 + (STRP.Z(I) - STRP.Z(0)) ^ 2.0))

                Dim lengthindex As Int32
                For lengthindex = 1 To HP.Li.Count
                    If HP.Li(lengthindex - 1).isWithIn(LL) Then
                        L0 = lengthindex - 1
                        Exit For
                    End If
                Next
                ' UseBond is reset to False for each trace, so a material code other than 0, 1 or
                ' 2 leaves c and fr unchanged.
                Dim UseBond As Boolean = False
                If NonHelicalSections(HP.Li(L0).NonHelicalIndex).getExternalMaterial = 0 Then
                    UseBond = False
                ElseIf NonHelicalSections(HP.Li(L0).NonHelicalIndex).getExternalMaterial = 2 Then
                    UseBond = False
                ElseIf NonHelicalSections(HP.Li(L0).NonHelicalIndex).getExternalMaterial = 1 Then
                    UseBond = True
                End If

                If UseBond Then
                    STRP.c(I) = STRP.SL(I).BondConcreteWalls * ConvQ
                    STRP.fr(I) = 0.0
                End If

            Next I

        End Sub

        ''' <summary>
        ''' Spaces nF+1 traces evenly along the pile axis, of length Lfix + Lfree. HP.Angle sets the
        ''' dip from horizontal, and TopPileAngle splits the horizontal run between -X and -Y.
        ''' Example: length 10, nF = 10, Angle 90 gives a vertical pile whose Z drops by 1 per trace
        ''' while X and Y stay fixed.
        ''' </summary>
        Sub SetStressPointMesh(ByRef STRP As StressPoint, ByRef nF As Int32, ByRef HP As Helical_Pile, TopPileAngle As Double)

            'set the 0 point to the pile top

            Dim PileLength As Double = HP.Lfix + HP.Lfree
            Dim PileAngleRad As Double = HP.Angle * Math.PI / 180.0
            Dim TopPileAngleRAD As Double = TopPileAngle * Math.PI / 180.0
            STRP.X(0) = HP.X
            STRP.Z(0) = HP.Z
            STRP.Y(0) = HP.Y
            For I As Integer = 0 To nF
                ' X and Y decrease as the trace index grows, so the pile heads toward -X (and -Y)
                ' from the top. With Angle 45 and TopPileAngle 0, each unit step along the axis
                ' moves X and Z by about 0.707.
                STRP.X(I) = STRP.X(0) - PileLength * Math.Cos(PileAngleRad) * Math.Cos(TopPileAngleRAD) * I / nF
                STRP.Z(I) = STRP.Z(0) - PileLength * Math.Sin(PileAngleRad) * I / nF
                STRP.Y(I) = STRP.Y(0) - PileLength * Math.Cos(PileAngleRad) * Math.Sin(TopPileAngleRAD) * I / nF
            Next

            ' Snaps one trace onto the Lfree point so a node sits exactly at the end of the free
            ' length; the rest stay uniform.
            If HP.Lfree > 0.0 Then
                Dim L0 As Double
                Dim LA As Double
                For j As Int32 = 1 To nF
                    L0 = Math.Sqrt((STRP.X(j) - STRP.X(0)) ^ 2.0 + (STRP.Y(j) - STRP.Y(0)) ^ 2.0 + (STRP.Z(j) - STRP.Z(0)) ^ 2.0)
                    ' An exact floating-point match means a node already sits at Lfree, so nothing
                    ' moves.
                    If L0 = HP.Lfree Then
                        Exit For
                    ElseIf L0 > HP.Lfree Then
                        ' When trace 1 is already past Lfree, no snap happens, because trace 0 is
                        ' the pile top and must not move.
                        If j > 1 Then
                            Dim J2 As Integer
                            ' Moves whichever of the current or previous node is closer to Lfree;
                            ' a tie moves the current node. Example: length 10, nF = 4 puts nodes
                            ' at 2.5, 5, ... For Lfree = 3, 5 is 2 away and 2.5 is 0.5 away, so
                            ' node 1 moves to 3.
                            If Math.Abs(L0 - HP.Lfree) <= Math.Abs(LA - HP.Lfree) Then
                                J2 = j
                            Else
                                J2 = j - 1
                            End If
                            STRP.X(J2) = STRP.X(0) - HP.Lfree * Math.Cos(PileAngleRad) * Math.Cos(TopPileAngleRAD)
                            STRP.Z(J2) = STRP.Z(0) - HP.Lfree * Math.Sin(PileAngleRad)
                            STRP.Y(J2) = STRP.Y(0) - HP.Lfree * Math.Cos(PileAngleRad) * Math.Sin(TopPileAngleRAD)
                            Exit For
                        Else
                            Exit For
                        End If
                    End If
                    LA = L0
                Next
            End If
        End Sub

        ''' <summary>
        ''' Discards all p-y results and leaves nF+1 empty slots.
        ''' </summary>
        Sub ResetPYpileResults(ByRef STRP As StressPoint, nF As Int32)
            ReDim STRP.PYpileRES(nF)
        End Sub

        ''' <summary>
        ''' Needs SVeff, SL, OCR and N60 already filled for each trace. Kh comes from
        ''' Set_StressPointLateralStress_K, and horizontal effective stress is SVeff times Kh.
        ''' </summary>
        Sub SetStressPointSHeffect(ByVal MyN As Int32,
                          ByVal MyB1 As Boring,
                          ByRef MySoils As List(Of Soil),
                          ByRef tempUserCode As General_SoilCode,
                          ByRef DS As DesignSection,
                          ByRef UseSoilBonds As Boolean,
                          ByRef UseCustomLineMode As Boolean,
                          ByRef UseSlopeCodeB As Boolean,
                          ByRef tempECHO As String,
                          ByRef STRP As StressPoint,
                          ishelical As Boolean,
                          ByRef SPTindex As Int32,
                          ByRef HP As Helical_Pile,
                          ByRef HA As Helical_Analysis_Settings,
                          ByRef NonHelicalSections As List(Of Object), ByRef P3 As Project3D_Deep)
            'dim local variables
            Dim IsTaperedB As Boolean = False
            Dim NID As Int32
            ' Ground elevation at the pile-top X. SV below is the depth of each trace beneath it,
            ' not the stress.
            Dim HZtop As Double = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, HP.X, DS, P3)
            Dim SV As Double
            Dim NB As Int32

            'go down from top of pile mesh
            For I = 0 To STRP.Z.GetUpperBound(0)

                'build around the pile
                Dim B2 As New Boring(False)
                ' A fresh adjusted Boring per trace, as in SetStressPointBasicProperties, so the
                ' layer index NB matches that trace's X.
                MyB1.CopyTo(B2, False, False)

                If UseCustomLineMode = True Then
                    DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, STRP.X(I), DS, B2, MySoils, P3)
                End If
                If DS.SoilZones.Count > 0 Then SoilZone.AdjustBoringForZones(B2, MyN, STRP.X(I), MySoils, DS.SoilZones)

                'depth below the ground surface at the pile top
                SV = HZtop - STRP.Z(I)


                NB = LayerAt_XYZ(MyN, STRP.X(I), STRP.Z(I), DS, B2, False, P3.Soils, P3)

                ' Helical piles set only the displaced volume, and NID keeps its default of 0, the
                ' same code ReturnNorlundPileType gives helical piles.
                If ishelical Then
                    'ensures that pile has a value for each trace when helical
                    STRP.Vpile(I) = setSoilDisplacedVolumeV(STRP, I, IsTaperedB, DS.ProjectInfo)
                Else
                    'ensures that pile has a value for each trace for nonhelical piles
                    STRP.NHsectionID(I) = setNHsectionIDS(STRP, I, HP.PileTipIsPlugged, DS.ProjectInfo, HP)
                    STRP.percentageL(I) = setPercentagesL(STRP, I, HP.PileTipIsPlugged, DS.ProjectInfo, HP)
                    STRP.Lid(I) = setLid(STRP, I, HP.PileTipIsPlugged, DS.ProjectInfo, HP)
                    STRP.PER(I) = setPerimeterNH(STRP, I, DS.ProjectInfo, HP, NonHelicalSections)
                    STRP.Omega(I) = setOmegaNH(STRP, I, DS.ProjectInfo, HP, NonHelicalSections)
                    'get volume per unit length
                    STRP.Vpile(I) = setSoilDisplacedVolumeVNH(STRP, I, HP.PileTipIsPlugged, DS.ProjectInfo, HP, NonHelicalSections)

                    'find out whether perimeterterm needs to have flange embedded or not for tapers

                    If STRP.Omega(I) > 0 Then IsTaperedB = True

                    ' IsTaperedB is never reset inside the loop. Once any trace has Omega > 0,
                    ' every deeper trace is treated as tapered when choosing NID.
                    NID = ReturnNorlundPileType(STRP.NHsectionID(I), IsTaperedB, HP, NonHelicalSections)
                End If
                'adjust K lateral
                STRP.KhLat(I) = Set_StressPointLateralStress_K(HA, B2, NB, STRP.SL(I), STRP.N60(I), SV, STRP.Vpile(I), STRP.Omega(I), NID, SPTindex, STRP.OCR(I), STRP.SVeff(I), STRP.N60_NotDepthCorrected(I), HP, DS.ProjectInfo)
                STRP.SHeff(I) = STRP.SVeff(I) * STRP.KhLat(I)
            Next


        End Sub

        ''' <summary>
        ''' Uses the point where the pile meets the ground surface and, for each trace, reads the
        ''' slope on each side of the pile. These slopes feed Coulomb Ka (back side) and Kp (front
        ''' side) for lateral analysis. OptLookLeft mirrors the viewing direction by flipping
        ''' FacingForward and the angle pair.
        ''' </summary>
        Sub SetStressPointSurfaceAngles(ByRef STRP As StressPoint, ByRef MyN As Int32, ByRef DS As DesignSection, ByRef OptLookLeft As Boolean, ByRef HP As Helical_Pile, ByRef P3 As Project3D_Deep)

            Dim FacingForward As Double = 1 'looking at the pile from the left hand side, so positive faces to the positive X or towards the right in terms of CPT cone direction (to right)
            If OptLookLeft = True Then FacingForward = -1

            ' Without looking left, PileAngleDegrees is 180 minus the pile angle and signDegrees
            ' is the pile angle. Looking left swaps them, so the two always add up to 180.
            Dim PileAngleDegrees As Double = 180.0 - HP.Angle
            Dim signDegrees As Double = HP.Angle
            If OptLookLeft Then
                PileAngleDegrees = 180.0 - PileAngleDegrees
                signDegrees = 180.0 - signDegrees
            End If
            ' The constant is pi/180, converting degrees to radians.
            Dim myradians As Double = PileAngleDegrees * 0.017453292519943295714

            Dim signAngleRadians As Double = signDegrees * 0.017453292519943295714

            Dim myVal As Point = PileSurfaceIntersect(MyN, DS, HP, P3)
            Dim mysurface_angle As Double
            For j As Integer = 0 To STRP.MySurfaceAng.GetUpperBound(0)
                Dim Xposleft = myVal.X + FacingForward * 0.1
                Dim XNegleft = myVal.X - FacingForward * 0.1
                ' Traces with no vertical stress and no cohesion use fixed offsets of 0.1. Other
                ' traces reach out by depth below the intersection times tan(45 - fr/2). Example:
                ' fr = 30 and a depth of 5 give 5 * tan(30) ≈ 2.89.
                If STRP.SVeff(j) > 0 Or STRP.c(j) > 0 Then
                    Xposleft = myVal.X + FacingForward * (myVal.Y - STRP.Z(j)) * Math.Tan((Math.PI / 4.0) - (STRP.fr(j) * Math.PI / 180.0 / 2.0))
                    XNegleft = myVal.X - FacingForward * (myVal.Y - STRP.Z(j)) * Math.Tan((Math.PI / 4.0) - (STRP.fr(j) * Math.PI / 180.0 / 2.0))
                End If
                ' Front-side surface angle between the intersection X and the offset point ahead,
                ' signed by FacingForward.
                STRP.MySurfaceAng(j) = FacingForward * DS.ReturnSurfaceAngleAtX(MyN, myVal.X, Xposleft, P3)
                ' Back-side angle, taken toward the opposite offset with the sign reversed, so
                ' both sides share one sign convention.
                mysurface_angle = -FacingForward * DS.ReturnSurfaceAngleAtX(MyN, myVal.X, XNegleft, P3)

                ' Ka uses the trace friction angle in radians, the sign angle and the back-side
                ' surface angle.
                STRP.KaLat(j) = MODsoils.Coulomb_Ka(STRP.fr(j) * Math.PI / 180.0, signAngleRadians, mysurface_angle, 0.0, True, False)

                ' Kp uses the friction angle, the front-side surface angle and the pile angle in
                ' radians.
                STRP.KpLat(j) = Coulomb_Kp(STRP.fr(j) * Math.PI / 180.0, STRP.MySurfaceAng(j), myradians, 0.0, True, False, 0.0, 0.0)

            Next

        End Sub

    End Class
End Module
End Namespace
