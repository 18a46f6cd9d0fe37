' Computes the bending and axial capacity of a sliced concrete section for a given neutral-axis
' angle. ReturnPlasticMoment prepares the section by clearing slice results, setting centroids and
' moment arms about PL, finding the extreme fibers and setting prestress strand strains. It then
' calls ReturnPlasticMomentStrengths twice, with the two extreme fibers swapped. LocateNeutralAxis
' handles one strain state: it runs GenerateAllSectionStressStrains to fill concrete slices,
' rebars and steel-beam slices, then sums them into an axial resultant and a moment and applies
' the ACI strength factor. All methods share the class fields MyPoly, MyRB, MyRBprestress,
' PolyBeams and PL, so stresses must be generated before the Integrate methods read them.
Imports GeometryLibNet

Namespace DEEPEX2014
Partial Module MOD_ConcreteDetailSection
    Partial Public Class ConcreteDetailedSection


        ''' <summary>
        ''' Finds the nodes farthest on each side of the line through S at angle ang and returns
        ''' them as points on the normal through S. Each candidate's perpendicular distance is
        ''' signed by NodePositionFromLine: -1 on the counter-clockwise side of the direction ang,
        ''' +1 on the other. d2 keeps the most negative value and R1 the largest positive one, and
        ''' both start at 0 by default. SminInit and SmaxInit seed the search, and SF is scanned
        ''' from index 1, so SF(0) is never tested. The found flags are only ever set to True here,
        ''' so callers must pass them in as False.
        ''' </summary>
        Public Sub ExtremeNodesFromAxis(ByRef SF() As sNodeCl, ByRef S As sNodeCl, ByRef ang As Double, ByRef SNmax As sNodeCl, ByRef SNmin As sNodeCl, ByRef SNmaxFound As Boolean, ByRef SNminFound As Boolean, ByRef SminInit As sNodeCl, ByRef SmaxInit As sNodeCl)
            Dim N, POS As Integer
            Dim j As Integer = -1
            Dim SNt As New sNodeCl
            Dim SN As New sNodeCl
            Dim SNp As New sNodeCl

            SN = SmaxInit.clone
            SNt = SminInit.clone
            Dim R1, d2, dist As Double
            Dim RES, RES1 As Boolean
            ' Because d2 starts at 0 and the test is <=, a seed lying exactly on the line (signed
            ' distance 0) still sets SNminFound.
            RES = Mod_Math.FindProjectionPointToLine(S.y, S.x, ang, SNt.x, SNt.y, SNp.x, SNp.y)
            If RES Then
                dist = DistanceBetweenNodes(SNp, SNt)
                POS = NodePositionFromLine(SNt, S, ang)
                If (dist * POS <= d2) Then
                    d2 = dist * POS
                    SNminFound = True
                End If
            End If
            ' The maximum test is strict, so a node on the line never sets SNmaxFound, although it
            ' does set SNminFound above.
            RES1 = Mod_Math.FindProjectionPointToLine(S.y, S.x, ang, SN.x, SN.y, SNp.x, SNp.y)
            If RES1 Then

                dist = DistanceBetweenNodes(SNp, SN)
                POS = NodePositionFromLine(SN, S, ang)
                If (dist * POS > R1) Then
                    R1 = dist * POS
                    SNmaxFound = True
                End If
            End If
            For i = 1 To SF.GetUpperBound(0)
                RES = Mod_Math.FindProjectionPointToLine(S.y, S.x, ang, SF(i).x, SF(i).y, SNp.x, SNp.y)
                If RES Then
                    dist = DistanceBetweenNodes(SNp, SF(i))
                    POS = NodePositionFromLine(SF(i), S, ang)
                    If (dist * POS <= d2) Then
                        SNt = SF(i).clone
                        d2 = dist * POS
                        SNminFound = True
                    End If
                    If dist * POS > R1 Then
                        SN = SF(i).clone
                        R1 = dist * POS
                        SNmaxFound = True
                    End If
                End If
            Next i

            ' Each extreme is rebuilt as S plus its absolute distance along the normal: ang + 3π/2
            ' points to the +1 side and ang + π/2 to the -1 side. Example: with ang = 0, S at the
            ' origin and nodes at y = 2, -3 and 5, the signed distances are -2, 3 and -5. So R1 =
            ' 3 and d2 = -5, SNmax lands at (0, -3) and SNmin at (0, 5). The clone keeps the
            ' chosen node's other fields, including z.
            Dim ALF1, Dis1 As Double
            If SNmaxFound = True Then
                SNmax = SN.clone
                ALF1 = ang + Math.PI / 2 + Math.PI
                Dis1 = System.Math.Abs(R1)
                SNmax.x = S.x + Dis1 * System.Math.Cos(ALF1)
                SNmax.y = S.y + Dis1 * System.Math.Sin(ALF1)
            End If
            If SNminFound = True Then
                SNmin = SNt.clone
                ALF1 = ang + Math.PI / 2
                Dis1 = System.Math.Abs(d2)
                SNmin.x = S.x + Dis1 * System.Math.Cos(ALF1)
                SNmin.y = S.y + Dis1 * System.Math.Sin(ALF1)
            End If
        End Sub

        ''' <summary>
        ''' Euclidean distance in three dimensions, so z differences count even though the side
        ''' tests in this file use only x and y.
        ''' </summary>
        Public Function DistanceBetweenNodes(ByRef S1 As sNodeCl, ByRef S2 As sNodeCl) As Double
            DistanceBetweenNodes = System.Math.Sqrt(System.Math.Pow(S2.x - S1.x, 2) + System.Math.Pow(S2.y - S1.y, 2) + System.Math.Pow(S2.z - S1.z, 2))
        End Function
        ''' <summary>
        ''' Returns which side of the directed line through SL at angle ang the node S lies on. A
        ''' unit step along ang gives AX, AY. Expanding the products, A − (B + C + D) reduces to
        ''' sin(ang)·dx − cos(ang)·dy, where dx, dy is the offset of S from SL; this is the negative
        ''' of their 2D cross product. The result is -1 to the left (counter-clockwise) of the
        ''' direction, +1 to the right, and 0 only on exact equality. Example: ang = 0, SL at the
        ''' origin, S at (0, 1) give A = 0 and B + C + D = 0 + (−1) + 2 = 1, so -1.
        ''' </summary>
        Public Function NodePositionFromLine(ByRef S As sNodeCl, ByRef SL As sNodeCl, ByRef ang As Double) As Integer
            Dim A, B, C, D As Double
            Dim AX, AY As Double
            AX = SL.x + System.Math.Cos(ang)
            AY = SL.y + (System.Math.Sin(ang))
            A = (AX - SL.x) * (AY - SL.y)
            B = (S.x - SL.x) * (S.y - SL.y)
            C = (AX - S.x) * (AY - S.y)
            D = (AX - S.x) * (S.y - SL.y) * 2
            NodePositionFromLine = 0
            If (A = B + C + D) Then NodePositionFromLine = 0
            If (A < B + C + D) Then NodePositionFromLine = -1
            If (A > B + C + D) Then NodePositionFromLine = 1
        End Function
        ''' <summary>
        ''' Integrates one strain state into an axial force, a moment and a resultant position, and
        ''' returns the node used as the zero-strain point. The state is strain eCmax at sCmax and
        ''' eSmax at sSmax, at angle Incline. MyPHI reports the strength factor applied; it stays 1
        ''' unless the ACI branch sets it. ResultPos, ResultAxial and ResultMoment are all
        ''' overwritten, so their incoming values are ignored.
        ''' </summary>
        Public Function LocateNeutralAxis(ByRef eCmax As Double, ByRef eSmax As Double, ByRef sCmax As sNodeCl,
        ByRef sSmax As sNodeCl, ByRef ec2 As Double, ByRef ec3 As Double, ByRef ecU As Double,
        ByRef ResultPos As sNodeCl, ByRef ResultAxial As Double, ByRef ResultMoment As Double,
        ByRef NAexists As Boolean, ByRef CC As ConcreteCode, ByRef IsSpiral As Boolean, ByRef MyPHI As Double,
        ByRef CS As ConcreteSection, ByRef MyConc As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial,
        ByRef MyI As ProjectInformation, Optional UseFibers As Boolean = False) As sNodeCl
            Dim PHI As Double
            ' Find the Line that represents the Net Area
            Dim HasOrigin, HasZeroLine As Boolean
            Dim Znode As New sNodeCl
            MyPHI = 1
            NAexists = False
            ResultAxial = 0.0#
            ResultPos = PL.clone
            Dim Alf1 As Double = Incline
            'First Check To See if Resultant Exists in the Tension Range
            Dim Soil_Only, Soil_Only_Q As Boolean
            If ((eSmax >= 0) And (eCmax < 0)) Then
                Dim C As Double = 0.0#
                ' Find_InterValPoint receives the target value 0 and the two fibers with their
                ' strains, and writes the zero-crossing point into Znode.
                Find_InterValPoint(C, sCmax.x, sCmax.y, eCmax, sSmax.x, sSmax.y, eSmax, Znode.x, Znode.y)
                Soil_Only = True
            ElseIf eSmax <= 0 And eCmax <= 0 Then 'No Solutions
                ' Every case other than the sign change above starts Znode at the midpoint of the
                ' two fibers; Find_ZeroValFromNodes then receives it and decides NAexists.
                Znode.x = (sSmax.x + sCmax.x) / 2
                Znode.y = (sSmax.y + sCmax.y) / 2
                Soil_Only = True
                Soil_Only_Q = True
            Else
                Znode.x = (sSmax.x + sCmax.x) / 2
                Znode.y = (sSmax.y + sCmax.y) / 2
            End If

            Dim EPhi As Double

            ' Stresses must be generated before integrating, because the Integrate methods only
            ' read the ResultS values and Fcalc fields filled here; RebarSteel(RebarMatIndex) is
            ' the only rebar material passed.
            GenerateAllSectionStressStrains(MyConc, RebarSteel(RebarMatIndex), CC, eCmax, eSmax, sCmax, sSmax, Alf1, CS, MyI)

            NAexists = Find_ZeroValFromNodes(sCmax, sSmax, eCmax, eSmax, Znode)
            ' ResultPos is reset to PL because IntegrateDetermineResultantForce writes it only
            ' when it finds a force group; otherwise it stays at PL.
            ResultPos = PL.clone

            ResultAxial = IntegrateDetermineResultantForce(ResultPos)

            'Now Calculate the Moment Capacities
            ResultMoment = IntegrateMoments(MyI)
            ' With eSmax > 0, the moment is kept only if at least one rebar is flagged IsTensile;
            ' the GoTo jumps past the zeroing on the first one found. A Nothing or empty rebar
            ' array leaves the moment untouched.
            If MyRB IsNot Nothing AndAlso MyRB.GetUpperBound(0) >= 0 Then
                If eSmax > 0 Then
                    For I = 0 To MyRB.GetUpperBound(0)
                        If MyRB(I).IsTensile Then GoTo Contu
                    Next
                    ResultMoment = 0
Contu:
                End If
            End If

            Dim IsLRFD_Prestres As Boolean = False
            If CS.PRS.PrestressType = PrestressType.PrestressedOnly Then IsLRFD_Prestres = True
            If CS.PRS.PrestressType = PrestressType.HybridReinfAndPrestress Then IsLRFD_Prestres = True


            ' The strength factor applies only under the ACI flag. Reinforced sections use
            ' ACI_ReturnPHI with the rebar yield strain Fb / E, prestressed sections use
            ' LRFD_ReturnPHIprestress, and hybrid sections take the smaller of the two. Other
            ' codes leave the results unfactored and MyPHI at 1.
            If CC.IsACI Then
                If CS.PRS.PrestressType = PrestressType.Reinforced Then
                    Dim FyeT As Double = RebarSteel(RebarMatIndex).Fb / RebarSteel(RebarMatIndex).E
                    PHI = ACI_ReturnPHI(eSmax, FyeT, CC, IsSpiral)
                    MyPHI = PHI
                ElseIf CS.PRS.PrestressType = PrestressType.PrestressedOnly Then
                    PHI = LRFD_ReturnPHIprestress(CS.PRS.PrestressMatType, eSmax, eCmax, 0.005)
                    MyPHI = PHI
                ElseIf CS.PRS.PrestressType = PrestressType.HybridReinfAndPrestress Then
                    Dim FyeT As Double = RebarSteel(RebarMatIndex).Fb / RebarSteel(RebarMatIndex).E
                    PHI = Math.Min(ACI_ReturnPHI(eSmax, FyeT, CC, IsSpiral), LRFD_ReturnPHIprestress(CS.PRS.PrestressMatType, eSmax, eCmax, 0.005))
                    MyPHI = PHI
                End If

                ResultAxial = ResultAxial * PHI
                ResultMoment = ResultMoment * PHI
                ' Pax comes from the ACI routine and is replaced by the CSA one when CC.IsCSA is
                ' also set, since this branch runs only when IsACI is true.
                Dim Pax As Double = ACI_ReturnMaxCompression(MyConc.Fc, RebarSteel(RebarMatIndex).Fb, IsSpiral, CS, MyI)

                If CC.IsCSA Then Pax = CSA_ReturnMaxCompression(MyConc.Fc, RebarSteel(RebarMatIndex).Fb, IsSpiral, CS, MyI)

                ' For prestressed or hybrid sections, the factored axial force is bounded below by
                ' -PHiales·Pax, and Math.Max keeps whichever is less negative. Example: a result
                ' of -900 against a bound of -700 becomes -700.
                If CS.PRS.PrestressType <> PrestressType.Reinforced Then
                    Dim PHiales As Double = LRFD_ReturnPHIprestress(Me.Type, -0.02, -0.02, 0.005)
                    ResultAxial = Math.Max(ResultAxial, -PHiales * Pax)
                End If
            End If

            SetBackColorsToSlices()
            SetBackColorsToRebars()
            Return Znode
        End Function
        ''' <summary>
        ''' Sums all forces into the returned total TFtot and places ResultantPos from two force
        ''' groups. Group 1 takes concrete slice forces, non-positive rebar and strand forces, and
        ''' beam-slice first moments of either sign, with FY2 as the beam share of its force. Group
        ''' 2 takes positive rebar and strand forces, with FY1 as the beam share. S1 and S2 are the
        ''' force-weighted centroids of the groups. TFY2 stays 0, so it adds nothing to group 2.
        ''' </summary>
        Public Function IntegrateDetermineResultantForce(ByRef ResultantPos As DEEPEX2014.sNodeCl) As Double
            Dim JX2, JY2 As Double
            Dim JX1, JY1, PY2 As Double, PX2 As Double
            Dim TFX1, TFY1, TFX2, TFY2 As Double
            Dim TFY, TFX, FY As Double, TarY As Double, FY2 As Double, FY1 As Double, TFtot As Double
            TFY1 = 0 : TFX1 = 0 : TFY2 = 0 : TFX2 = 0
            JX2 = 0 : JY2 = 0 : JX1 = 0 : JY1 = 0 : TFY = 0
            Dim PY1, PX1 As Double : PY1 = 0 : PX1 = 0 : PY2 = 0 : PX2 = 0

            ' Index 0 of slicedPolygons is skipped here, as in the slice stress loops.
            For i = 1 To (MyPoly.slicedPolygons.Count - 1)
                If MyPoly.slicedPolygons(i).ResultS.Force <> 0 Then
                    TFY1 += MyPoly.slicedPolygons(i).ResultS.Force
                    JX1 += MyPoly.slicedPolygons(i).ResultS.Force * MyPoly.slicedPolygons(i).centroid.x
                    JY1 += MyPoly.slicedPolygons(i).ResultS.Force * MyPoly.slicedPolygons(i).centroid.y
                End If
            Next

            If MyRB IsNot Nothing Then
                For i = 0 To MyRB.GetUpperBound(0)
                    TFY = TFY + MyRB(i).Fcalc
                    If MyRB(i).Fcalc > 0 Then
                        JX2 = JX2 + MyRB(i).Fcalc * MyRB(i).X
                        JY2 = JY2 + MyRB(i).Fcalc * MyRB(i).Y
                        PY2 += MyRB(i).Fcalc
                    Else
                        JX1 = JX1 + MyRB(i).Fcalc * MyRB(i).X
                        JY1 = JY1 + MyRB(i).Fcalc * MyRB(i).Y
                        PY1 += MyRB(i).Fcalc
                    End If
                Next i
            End If

            ' Strands are split by sign exactly like rebars, and every strand force also goes into
            ' TFY whatever its sign.
            If MyRBprestress IsNot Nothing Then
                For i = 0 To MyRBprestress.GetUpperBound(0)
                    TFY = TFY + MyRBprestress(i).Fcalc
                    If MyRBprestress(i).Fcalc > 0 Then
                        JX2 = JX2 + MyRBprestress(i).Fcalc * MyRBprestress(i).X
                        JY2 = JY2 + MyRBprestress(i).Fcalc * MyRBprestress(i).Y
                        PY2 += MyRBprestress(i).Fcalc
                    Else
                        JX1 = JX1 + MyRBprestress(i).Fcalc * MyRBprestress(i).X
                        JY1 = JY1 + MyRBprestress(i).Fcalc * MyRBprestress(i).Y
                        PY1 += MyRBprestress(i).Fcalc
                    End If
                Next i
            End If


            If PolyBeams.Count > 0 Then
                For k = 0 To PolyBeams.Count - 1
                    For i = 1 To (PolyBeams(k).slicedPolygons.Count - 1)
                        If PolyBeams(k).slicedPolygons(i).ResultS.Force <> 0 Then
                            FY += PolyBeams(k).slicedPolygons(i).ResultS.Force
                            JX1 += PolyBeams(k).slicedPolygons(i).ResultS.Force * PolyBeams(k).slicedPolygons(i).centroid.x
                            JY1 += PolyBeams(k).slicedPolygons(i).ResultS.Force * PolyBeams(k).slicedPolygons(i).centroid.y
                        End If
                        If PolyBeams(k).slicedPolygons(i).ResultS.Force >= 0 Then
                            FY1 += PolyBeams(k).slicedPolygons(i).ResultS.Force
                        Else
                            FY2 += PolyBeams(k).slicedPolygons(i).ResultS.Force

                        End If
                    Next i
                Next
            End If
            ' TFtot adds rebar and strand forces (TFY), concrete slice forces (TFY1) and
            ' beam-slice forces (FY).
            TFtot = TFY + TFY1 + FY
            Dim S1, S2 As sNodeCl
            S1 = New sNodeCl : S2 = New sNodeCl
            Dim HasPoint1, HasPoint2 As Boolean
            ' Group 1 gets a centroid for any nonzero force, while group 2 needs a positive one,
            ' so a negative group-2 sum never sets HasPoint2.
            If (PY1 + TFY1 + FY2 <> 0) Then
                S1.y = JY1 / (PY1 + TFY1 + FY2) : S1.x = JX1 / (PY1 + TFY1 + FY2) : HasPoint1 = True
            End If
            If ((PY2 + TFY2 + FY1) > 0) Then
                S2.y = JY2 / (PY2 + TFY2 + FY1) : S2.x = JX2 / (PY2 + TFY2 + FY1) : HasPoint2 = True
                TarY = PY2
            End If
            ' Example: a rebar of +10 at y = 100 and one of -10 at y = -100, with no concrete or
            ' beams, give S2.y = 1000 / 10 = 100 and S1.y = 1000 / -10 = -100. TFtot is 0, so
            ' ResultantPos.y is the midpoint, 0. With a nonzero total, the midpoint is multiplied
            ' by the smaller of TarY (the positive steel force PY2) and the size of group 1's
            ' force.
            If HasPoint2 And HasPoint1 Then
                If (TFtot) = 0 Then
                    ResultantPos.x = 0.5 * (S1.x + S2.x)
                    ResultantPos.y = 0.5 * (S1.y + S2.y)
                Else
                    ResultantPos.x = 0.5 * (S1.x + S2.x) * Math.Min(TarY, Math.Abs((PY1 + TFY1 + FY2)))
                    ResultantPos.y = 0.5 * (S1.y + S2.y) * Math.Min(TarY, Math.Abs((PY1 + TFY1 + FY2)))
                End If
            End If
            ' With only one group, the position is the combined first moment over the total force.
            ' When neither group exists, ResultantPos keeps what the caller passed in.
            If HasPoint2 = False And HasPoint1 = True Then
                ResultantPos.x = (JX1 + JX2) / (TFtot)
                ResultantPos.y = (JY1 + JY2) / (TFtot)
            End If
            If HasPoint2 = True And HasPoint1 = False Then
                ResultantPos.x = (JX1 + JX2) / TFtot
                ResultantPos.y = (JY1 + JY2) / TFtot
            End If
            Return TFtot
        End Function
        ''' <summary>
        ''' Moment of force Fz about the line through S at angle ang. It takes the perpendicular
        ''' distance from Mnode to its projection on that line, multiplies by Fz and divides by
        ''' 1000. Any runtime error returns 0 through the On Error handler.
        ''' </summary>
        Public Function ReturnMomentFromNodeLine(ByRef Fz As Double, ByRef S As sNodeCl, ByRef Mnode As sNodeCl, ByRef ang As Double) As Double
            On Error GoTo Line1
            Dim XinP, YinP As Double
            Call Mod_Math.FindProjectionPointToLine(S.y, S.x, ang, Mnode.x, Mnode.y, XinP, YinP)
            Dim DIS1 As Double
            DIS1 = System.Math.Sqrt(System.Math.Pow((Mnode.x - XinP), 2) + System.Math.Pow((Mnode.y - YinP), 2))
            ReturnMomentFromNodeLine = Fz * DIS1 / 1000
            Exit Function
Line1: ReturnMomentFromNodeLine = 0
        End Function
        ''' <summary>
        ''' Sums each force times its moment arm d over concrete slices, rebars, strands and
        ''' steel-beam slices, then scales the total by MyI.ConvDX. The arms come from
        ''' PlaceMomentArmsToSlicesAndRebars, so that must have run for the current angle. Unlike
        ''' the force integration, this loop starts at slice index 0.
        ''' </summary>
        Public Function IntegrateMoments(ByRef MyI As ProjectInformation) As Double
            Dim SumMY, SumMYs, SumMYin, SumMTarget As Double
            For i = 0 To (MyPoly.slicedPolygons.Count - 1)
                If (MyPoly.slicedPolygons(i).ResultS.Force <> 0) Then
                    SumMY += MyPoly.slicedPolygons(i).ResultS.Force * (MyPoly.slicedPolygons(i).centroid.d)
                End If
            Next i

            If MyRB IsNot Nothing Then
                For i = 0 To MyRB.GetUpperBound(0)
                    SumMYs += MyRB(i).Fcalc * MyRB(i).d
                Next
            End If
            If MyRBprestress IsNot Nothing Then
                For i = 0 To MyRBprestress.GetUpperBound(0)
                    SumMYs += MyRBprestress(i).Fcalc * MyRBprestress(i).d
                Next
            End If
            Dim TopSum, BotSum, Fint(), ex(), stres(), strain(), Yrel() As Double
            Dim Fints, eintx, stresint, strainint, Ybi As Double
            Dim c As Integer = -1

            If PolyBeams.Count > 0 Then
                For j As Integer = 0 To PolyBeams.Count - 1
                    For i = 0 To (PolyBeams(j).slicedPolygons.Count - 1)
                        If (PolyBeams(j).slicedPolygons(i).ResultS.Force <> 0) Then
                            Fints = PolyBeams(j).slicedPolygons(i).ResultS.Force * (PolyBeams(j).slicedPolygons(i).centroid.d)

                            c += 1
                            ReDim Preserve Fint(c), ex(c), stres(c), strain(c), Yrel(c)
                            SumMYin += Fints

                            Fint(c) = PolyBeams(j).slicedPolygons(i).ResultS.Force
                            ex(c) = PolyBeams(j).slicedPolygons(i).centroid.d
                            Yrel(c) = PolyBeams(j).slicedPolygons(i).centroid.y
                            strain(c) = PolyBeams(j).slicedPolygons(i).ResultS.strain
                            stres(c) = PolyBeams(j).slicedPolygons(i).ResultS.stress

                        End If
                    Next i
                Next
            End If
            SumMTarget = SumMYs + SumMY + SumMYin
            SumMTarget = SumMTarget * MyI.ConvDX
            Return SumMTarget
        End Function
        ''' <summary>
        ''' Computes the moment capacities for neutral-axis angle ang in both bending directions. It
        ''' calls ReturnPlasticMomentStrengths once with SNmax as its first fiber and once with
        ''' SNmin first. Both capacities are returned as absolute values through MomentCapLeft and
        ''' MomentCapRight.
        ''' </summary>
        Public Sub ReturnPlasticMoment(ByRef ang As Double, ByRef eCmax As Double, ByRef eSmax As Double,
           ByRef RC As StructuralMaterial, ByRef RM As StructuralMaterial,
           ByRef CD As ConcreteCode, ByRef IsSpiral As Boolean,
           ByRef CS As ConcreteSection,
           ByRef Concrete() As StructuralMaterial,
           ByRef RebarSteel() As StructuralMaterial,
           ByRef MyI As ProjectInformation,
           ByRef MomentCapLeft As Double, ByRef MomentCapRight As Double)
            ' A PrestressType of 0 drops the strand array, so the loops that check MyRBprestress
            ' for Nothing skip strands.
            If CS.PRS.PrestressType = 0 Then MyRBprestress = Nothing
            Dim IsLRFD_Prestres As Boolean = False
            If CS.PRS.PrestressType = PrestressType.PrestressedOnly Then IsLRFD_Prestres = True
            If CS.PRS.PrestressType = PrestressType.HybridReinfAndPrestress Then IsLRFD_Prestres = True
            Dim Ainit As New sNodeCl
            Dim Binit As New sNodeCl
            Dim SNmax As New sNodeCl
            Dim SNmin As New sNodeCl
            Dim SNmaxFound, SNminFound As Boolean
            Dim SminInit As New sNodeCl
            ' Order matters: results are cleared and centroids and areas recomputed before moment
            ' arms are placed about PL. Ainit and Binit go to LocateExtremeFibers before the
            ' prestress block reads them.
            ResetAllSliceResults()
            CalculateSliceCentroidsAreas()
            PlaceMomentArmsToSlicesAndRebars(PL, ang)

            LocateExtremeFibers(ang, PL, Ainit, Binit, SNmax, SNmin, SNmaxFound, SNminFound)

            ' Sets the effective prestress Pe on each strand. When jackAtStressLimit is set, Pe is
            ' the jacking percentage of Pu_strand; otherwise a fixed fraction is chosen by
            ' PrestressMatType 0, 1 or 2, and any other type leaves Pe unchanged. Example:
            ' jackPercentage 70 and Pu_strand 200 give Pe = 140.
            If IsLRFD_Prestres = True Then
                If CS.PRS.jackAtStressLimit = True Then
                    For I = 0 To MyRBprestress.GetUpperBound(0)
                        MyRBprestress(I).Pe = CS.PRS.jackPercentage * MyRBprestress(I).Pu_strand / 100.0#
                    Next
                Else
                    For I = 0 To MyRBprestress.GetUpperBound(0)
                        If CS.PRS.PrestressMatType = 0 Then
                            MyRBprestress(I).Pe = 0.75 * MyRBprestress(I).Pu_strand
                        ElseIf CS.PRS.PrestressMatType = 1 Then
                            MyRBprestress(I).Pe = 0.65 * MyRBprestress(I).Pu_strand
                        ElseIf CS.PRS.PrestressMatType = 2 Then
                            MyRBprestress(I).Pe = 0.7 * MyRBprestress(I).Pu_strand

                        End If
                    Next
                End If

                ' Losses are computed after Pe is set and before the strain step, which also takes
                ' the distance between Binit and Ainit.
                calculateLosesLFRD(RC, Binit, Ainit, CS, Concrete, MyI)

                Dim ect, eptotal As Double

                prestress_strain_Concrete_calc(RC, RM, ect, eptotal, Binit, DistanceBetweenNodes(Binit, Ainit), ang)
                ' Each strand's ep_adapt is its ep_f minus the strain at the strand's position,
                ' taken from ect and eptotal along ang + π/2.
                For iU = 0 To MyRBprestress.GetUpperBound(0)
                    Dim alfRE1 As Double = ang + Math.PI / 2
                    Dim Ecor As Double = ReturnStrainAtRebar(MyRBprestress(iU), Ainit, alfRE1, Binit, ect, eptotal)
                    MyRBprestress(iU).ep_adapt = MyRBprestress(iU).ep_f - Ecor
                Next iU
            End If

            '---------------------------------------- find max axial load
            Dim PaxialMxx As Double = PaxialMax(RC, RM, CD, CS, MyI)
            ' When both code flags are set, the CSA limit replaces the ACI one.
            If CD.IsACI Then PaxialMxx = ACI_ReturnMaxCompression(Concrete(ConcMatIndex).Fc, RebarSteel(RebarMatIndex).Fb, IsSpiral, CS, MyI)
            If CD.IsCSA Then PaxialMxx = CSA_ReturnMaxCompression(Concrete(ConcMatIndex).Fc, RebarSteel(RebarMatIndex).Fb, IsSpiral, CS, MyI)


            Dim MzLeft, MxRight As Double
            Dim PL2, sCmaxRes As New sNodeCl, eCmaxRes, eSmaxRes As Double, NAayesRes, IsspiralRes As Boolean

            Dim CspiralRes As Double, iII As Integer = -1
            ' Both calls share PL2 and the other result variables, so after the second call they
            ' hold only the right-hand results.
            MzLeft = ReturnPlasticMomentStrengths(eCmax, eSmax, SNmax, SNmin, RC.ec2, RC.ec3, RC.eru, PL2, eCmaxRes, eSmaxRes, NAayesRes, CD, IsSpiral, CspiralRes, CS, Concrete(ConcMatIndex), RebarSteel, MyI, PL)
            MxRight = ReturnPlasticMomentStrengths(eCmax, eSmax, SNmin, SNmax, RC.ec2, RC.ec3, RC.eru, PL2, eCmaxRes, eSmaxRes, NAayesRes, CD, IsSpiral, CspiralRes, CS, Concrete(ConcMatIndex), RebarSteel, MyI, PL)


            MomentCapLeft = Math.Abs(MzLeft)
            MomentCapRight = Math.Abs(MxRight)

        End Sub
        ''' <summary>
        ''' Fills strains and stresses for one linear strain profile over the concrete slices, the
        ''' rebars and each steel beam. CS.UseFiberReinforcement chooses the plain or
        ''' fiber-reinforced concrete routine. ECQ_TYPE is 2 under ACI and 0 otherwise.
        ''' </summary>
        Public Sub GenerateAllSectionStressStrains(ByRef RC As StructuralMaterial, ByRef RS As StructuralMaterial,
    ByRef CD As ConcreteCode, ByRef eCmax As Double, ByRef eTmax As Double,
    ByRef sCmax As sNodeCl, ByRef sTmax As sNodeCl, ByRef ang As Double,
    ByRef CS As ConcreteSection, ByRef MyI As ProjectInformation)
            Dim alpha1, Beta1 As Double
            Dim ECQ_TYPE As Integer = 0
            ' The argument order is swapped twice and the swaps cancel. Set_BlockStress_Parameters
            ' writes its alpha1 into the local Beta1, and GenerateAllSliceStressStrains receives
            ' the local Beta1 as its own alpha1.
            Set_BlockStress_Parameters(Beta1, alpha1, RC.Fc, CD, MyI, CS.Type)
            If CD.IsACI Then ECQ_TYPE = 2

            ' A zero eru on the rebar material is replaced by 0.0675, and the change stays on the
            ' caller's object.
            If RS.eru = 0 Then RS.eru = 0.0675
            If CS.UseFiberReinforcement = False Then
                GenerateAllSliceStressStrains(RC, CD, eCmax, eTmax, sCmax, sTmax, ang, alpha1, Beta1, ECQ_TYPE, MyI)
            Else
                ' The cracking strain eCR is the ACI cracking stress divided by the concrete
                ' modulus, and frU is 0.37 times CS.Fe3.
                Dim sigmaCrack As Double = RCsolver.sigmaCrackingACI(RC.Fc, MyI)
                Dim eCR As Double = sigmaCrack / RC.E
                Dim frU As Double = CS.Fe3 * 0.37
                GenerateAllSliceStressStrainsWithFiberReinforcement(RC, CD, eCmax, eTmax, sCmax, sTmax, ang, alpha1, Beta1, ECQ_TYPE, MyI, sigmaCrack, eCR, frU)
            End If

            CalculateAllRebarStressesAndStrains(RS, RC, CD, eCmax, eTmax, sCmax, sTmax, ang, alpha1, Beta1, ECQ_TYPE, MyI)

            ' One material object is reused for all beams, with E, Fb and eru overwritten before
            ' each call. Beam j takes its properties from CS.SteelBMS(j), so both lists must line
            ' up by index.
            If PolyBeams IsNot Nothing Then
                Dim st As New StructuralMaterial
                For j As Integer = 0 To PolyBeams.Count - 1
                    st.E = CS.SteelBMS(j).BM.E
                    st.Fb = CS.SteelBMS(j).BM.Fy
                    st.eru = 0.0675
                    CalculatePolySteelStressStrain(PolyBeams(j), st, CD, eCmax, eTmax, sCmax, sTmax, ang, MyI)

                Next
            End If
        End Sub
        ''' <summary>
        ''' Sets strain and stress on each concrete slice with positive area, from index 1 up, and
        ''' totals their forces into MyPoly.polygons(1).ResultS.Force. Strain is measured along
        ''' angn, the normal to ang. Zero-area slices are left out of the total.
        ''' </summary>
        Public Sub GenerateAllSliceStressStrains(ByRef RC As StructuralMaterial, ByRef RD As ConcreteCode,
                                            ByRef eCmax As Double, ByRef eTmax As Double,
                                             ByRef sCmax As sNodeCl, ByRef sTmax As sNodeCl, ByRef ang As Double,
                                             ByRef Beta1 As Double, ByRef alpha1 As Double, ByRef ECQ_TYPE As Integer,
                                             ByRef MyI As ProjectInformation)

            Dim angn As Double
            Dim eC As Double
            angn = ang + Math.PI / 2
            ' The total is reset first so that repeated calls for new strain states do not
            ' accumulate.
            MyPoly.polygons(1).ResultS.Force = 0
            For iCount = 1 To MyPoly.slicedPolygons.Count - 1

                If MyPoly.slicedPolygons(iCount).area > 0 Then


                    GenerateStrainAtConcreteSlice(MyPoly.slicedPolygons(iCount), eCmax, eTmax, sCmax, sTmax, angn)

                    CalculateConcreteStressOnSliceDueToStrain(MyPoly.slicedPolygons(iCount), RC, RD, Beta1, alpha1, ECQ_TYPE, eCmax, MyI)
                    MyPoly.polygons(1).ResultS.Force += MyPoly.slicedPolygons(iCount).ResultS.Force
                End If

            Next
            Dim ysi(), xsi(), esx(), fsx(), ARS() As Single

            ReDim ysi(MyPoly.slicedPolygons.Count - 1), xsi(MyPoly.slicedPolygons.Count - 1), esx(MyPoly.slicedPolygons.Count - 1), fsx(MyPoly.slicedPolygons.Count - 1), ARS(MyPoly.slicedPolygons.Count - 1)
            For i = 1 To MyPoly.slicedPolygons.Count - 1
                xsi(i) = MyPoly.slicedPolygons(i).centroid.x
                ysi(i) = MyPoly.slicedPolygons(i).centroid.y
                esx(i) = MyPoly.slicedPolygons(i).ResultS.strain
                fsx(i) = MyPoly.slicedPolygons(i).ResultS.stress
                ARS(i) = MyPoly.slicedPolygons(i).area
            Next i

        End Sub

        ''' <summary>
        ''' Same flow as GenerateAllSliceStressStrains, but with the fiber-reinforced stress
        ''' routine, which also receives eCR, sigmaCrack and frU.
        ''' </summary>
        Public Sub GenerateAllSliceStressStrainsWithFiberReinforcement(ByRef RC As StructuralMaterial, ByRef RD As ConcreteCode,
                                     ByRef eCmax As Double, ByRef eTmax As Double,
                                     ByRef sCmax As sNodeCl, ByRef sTmax As sNodeCl, ByRef ang As Double,
                                     ByRef Beta1 As Double, ByRef alpha1 As Double, ByRef ECQ_TYPE As Integer,
                                     ByRef MyI As ProjectInformation, ByRef sigmaCrack As Double,
                                     ByRef eCR As Double, ByRef frU As Double)

            Dim angn As Double
            Dim eC As Double
            angn = ang + Math.PI / 2
            MyPoly.polygons(1).ResultS.Force = 0
            For iCount = 1 To MyPoly.slicedPolygons.Count - 1

                If MyPoly.slicedPolygons(iCount).area > 0 Then


                    GenerateStrainAtConcreteSlice(MyPoly.slicedPolygons(iCount), eCmax, eTmax, sCmax, sTmax, angn)

                    CalculateConcreteStressOnSliceDueToStrainWithFiberReinforcement(MyPoly.slicedPolygons(iCount), RC, RD, Beta1, alpha1, ECQ_TYPE, eCmax, MyI, eCR, sigmaCrack, frU)
                    MyPoly.polygons(1).ResultS.Force += MyPoly.slicedPolygons(iCount).ResultS.Force
                End If

            Next
            Dim ysi(), xsi(), esx(), fsx(), ARS() As Single

            ReDim ysi(MyPoly.slicedPolygons.Count - 1), xsi(MyPoly.slicedPolygons.Count - 1), esx(MyPoly.slicedPolygons.Count - 1), fsx(MyPoly.slicedPolygons.Count - 1), ARS(MyPoly.slicedPolygons.Count - 1)
            For i = 1 To MyPoly.slicedPolygons.Count - 1
                xsi(i) = MyPoly.slicedPolygons(i).centroid.x
                ysi(i) = MyPoly.slicedPolygons(i).centroid.y
                esx(i) = MyPoly.slicedPolygons(i).ResultS.strain
                fsx(i) = MyPoly.slicedPolygons(i).ResultS.stress
                ARS(i) = MyPoly.slicedPolygons(i).area
            Next i

        End Sub

        ''' <summary>
        ''' Fills the stress-block parameters for the active design code. The flags are checked in
        ''' the order EC2, ACI, AS3600-2018, CSA, so the first true flag wins. beta1 starts at 1,
        ''' and if no flag matches, alpha1 is left as passed in. Example: under ACI, alpha1 is 0.85
        ''' and beta1 comes from ACI_ReturnB1.
        ''' </summary>
        Public Sub Set_BlockStress_Parameters(ByRef alpha1 As Double, ByRef beta1 As Double, ByRef fc As Double,
    ByRef C As ConcreteCode, ByRef MyI As ProjectInformation, ByRef ShapeType As Integer)
            beta1 = 1.0#
            If C.IsEC2 Then
                beta1 = EC2_ReturnBlockLamda(fc, MyI)
                alpha1 = EC2_ReturnBlock_n(fc, MyI)
            ElseIf C.IsACI Then
                beta1 = ACI_ReturnB1(fc, MyI)
                alpha1 = 0.85

            ElseIf C.IsAS3600_2018 Then
                beta1 = AS3600_2018_gamma(fc, MyI)
                alpha1 = 0.9 * AS3600_2018_Alpha2(fc, MyI, ShapeType)


            ElseIf C.IsCSA = True Then
                beta1 = CSA_ReturnB1(fc, MyI)
                alpha1 = CSA_ReturnA1(fc, MyI)

            End If
        End Sub

        ''' <summary>
        ''' On Error Resume Next means a failing strain call leaves the earlier 0 in place, and a
        ''' NaN result is also replaced by 0, so a slice strain is always a number.
        ''' </summary>
        Public Sub GenerateStrainAtConcreteSlice(ByRef SL As sPolygonCl, ByRef eCmax As Double, ByRef eTmax As Double, ByRef sCmax As sNodeCl, ByRef sTmax As sNodeCl, ByRef angNormal As Double)
            Dim Eval As Double
            On Error Resume Next
            SL.ResultS.strain = 0
            If SL.area > 0 Then
                SL.ResultS.strain = ReturnStrainAtNode(SL.centroid, sCmax, angNormal, sTmax, eCmax, eTmax)
                If Double.IsNaN(SL.ResultS.strain) Then
                    SL.ResultS.strain = 0
                End If
            End If

        End Sub
        ''' <summary>
        ''' Strain at node SL from two reference points. SL is projected onto the line through S1 at
        ''' angle ang, and Find_VALinBetweenX is given (0, e1) and (dista, e2), with the
        ''' projection's distance from S1 as the query. Both distances are unsigned, so points at
        ''' equal distance on either side of S1 get the same strain. When the projection fails, edif
        ''' keeps its default 0.
        ''' </summary>
        Public Function ReturnStrainAtNode(ByRef SL As sNodeCl, ByRef S1 As sNodeCl, ByRef ang As Double, ByRef S2 As sNodeCl, ByRef e1 As Double, ByRef e2 As Double) As Double
            Dim SNY As New sNodeCl
            Dim result As Boolean = Snode_FindProjectionPointToLine(S1, ang, SL, SNY)
            Dim edif As Double
            If result = True Then
                Dim Ratio, xdist, dista, Min1 As Double
                xdist = DistanceBetweenNodes(SNY, S1)
                dista = DistanceBetweenNodes(S1, S2)
                Min1 = 0
                edif = Find_VALinBetweenX(xdist, Min1, e1, dista, e2)
            End If
            ReturnStrainAtNode = edif
        End Function

    End Class

End Module
End Namespace
