' Builds per-joint results for segmental tunnel rings and runs the structural checks on them. For
' every ring, a joint is placed between each pair of neighbouring segments, including the closing
' pair from the last segment back to the first. Each joint is tied to the nearest node of the
' tunnel's nodal results, takes per-stage moment and axial force from it, and gets a contact strip
' whose width follows the joint offsets and, for convex joints, an effective contact width. The
' strip becomes a 26-point line that the stress routine loads with the axial force and a net
' moment, while joint rotations come from the displaced positions of each joint and its sorted
' neighbours. A second class runs TBM thrust and torsion checks, edge shear, crack widths, gasket
' sealing and bolt checks on the same holders, which must already hold node indices, stage lists
' and contact lines; the steps write their working into report objects held on each result.
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_RCsolver_Calculations
Imports DEEPEX2014.MOD_SegmentalLining
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_Struts
Imports DEEPEX2014.MOD_Tunnels
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
    Module MOD_SegmentalJointCalculator
        ''' <summary>
        ''' Turns a tunnel's ring layout and nodal stage results into joint results. The generating
        ''' functions must run first: they set each joint's node index, its per-stage M, P and
        ''' THETArot lists (nST + 1 entries each) and the contact line RT, which the stress and
        ''' rotation routines then read and update.
        ''' </summary>
        Public Class SegmentalJointCalculator
            ''' <summary>
            ''' Produces one holder per ring whose template tag resolves, in ring order. Rings with
            ''' a missing template are left out, so a holder's position in the returned list can
            ''' differ from its RingIndex. Rotations are filled in right after each holder is built,
            ''' from the same nodal results r.
            ''' </summary>
            Public Shared Function GenerateSegmentalJointResultForTunnelInstance(ByRef t As TunnelInstance, ByRef nST As Integer, ByRef r As TunnelSegmentResults, ByRef P3 As Project3D_Deep,
                                                                                 ByRef offsetDX As Double) As List(Of SegmentalJointResultHolder)

                Dim myresults As New List(Of SegmentalJointResultHolder)

                For i As Integer = 0 To t.Rings.Count - 1

                    Dim joint As SegmentalJointResultHolder = GenerateSegmentalJointResultForRINGs(t, t.Rings(i), i, nST, r, P3, offsetDX)
                    ' A Nothing holder means the ring's template tag did not resolve, so there is
                    ' nothing to add for that ring.
                    If joint Is Nothing Then Continue For
                    ' Rotation sorting reads the last entry of the joint list, so it runs only
                    ' when the ring produced at least one joint.
                    If joint.L.Count > 0 Then
                        CalculateSegmentalJointRotation(joint, t, r, P3.GeneralInfo, nST)
                    End If

                    myresults.Add(joint)

                Next

                Return myresults

            End Function
            ''' <summary>
            ''' Places one joint at the end angle of each segment: joint i joins segment i to
            ''' segment i + 1, and a final joint joins the last segment back to segment 0, closing
            ''' the ring. With six segments this gives joints (0,1), (1,2), (2,3), (3,4), (4,5) and
            ''' (5,0). Angles are the template's THETA2 values shifted by the ring's own rotation,
            ''' in degrees. Joints for which no result node is found are dropped, so the list can
            ''' hold fewer joints than segments.
            ''' </summary>
            Public Shared Function GenerateSegmentalJointResultForRINGs(ByRef t As TunnelInstance, ByRef t2 As TunnelRing2D, ByRef ringIndx As Integer, ByRef nST As Integer, ByRef r As TunnelSegmentResults, ByRef P3 As Project3D_Deep,
                                                                        ByRef offsetDX As Double) As SegmentalJointResultHolder
                '******************************************************
                'Purportse: Calculate joint results for all theoretical segment joints

                'Inputs: transformed stress resultants
                '******************************************************

                Dim TRING As TunnelRingTemplate = TunnelRingTemplate.ReturnFromTag(P3.TunnelData.RINGTEMPLATES, t2.TUNNEL_RING_TEMPLATE_TAG)
                ' Without a template there are no segment angles to place joints at, so the ring
                ' yields no holder.
                If TRING Is Nothing Then Return Nothing

                Dim myresults As New SegmentalJointResultHolder

                Dim theta As Double = 0.0#

                ' The bound stops one short of the last segment so that i + 1 stays inside SEGS;
                ' the last segment is paired with the first after the loop.
                For i As Integer = 0 To TRING.SEGS.Count - 2

                    theta = TRING.SEGS(i).THETA2 + t2.THETA_DEG_ROTATE

                    Dim JX As SegmentalJointResults = SetSegmentalJointResult(t, TRING, nST, r, theta, i, i + 1, P3, offsetDX)
                    If JX IsNot Nothing Then
                        ' The ring's joint moment factor is copied onto every joint; the stress
                        ' routine later scales the joint moment by one minus this value.
                        JX.zFactor = t2.JointMomentFactorZ
                        myresults.L.Add(JX)
                    End If

                Next i

                'do the last one

                Dim N As Integer = TRING.SEGS.Count - 1

                theta = TRING.SEGS(N).THETA2 + t2.THETA_DEG_ROTATE
                ' End panel index 0 makes the last segment meet the first one.
                Dim JLAST As SegmentalJointResults = SetSegmentalJointResult(t, TRING, nST, r, theta, N, 0, P3, offsetDX)
                If JLAST IsNot Nothing Then
                    JLAST.zFactor = t2.JointMomentFactorZ
                    myresults.L.Add(JLAST)
                End If

                ' Storing the ring index and template tag lets later checks find the ring and its
                ' template again without the ring object.
                myresults.RingIndex = ringIndx
                myresults.RingTemplate = TRING.TAG

                Return myresults

            End Function
            ''' <summary>
            ''' Builds one joint at THETA_DEG (degrees from the vertical). It finds where the radial
            ''' line at that angle crosses the nodal result path, takes the nearest node, collects
            ''' per-stage forces there, works out the contact strip across the joint from the two
            ''' segments' thicknesses, joint offsets and, for convex joints, effective width, and
            ''' lays a 26-point line across that strip centred on the joint's mid-thickness point.
            ''' Returns Nothing when the radial line does not meet the path.
            ''' </summary>
            Public Shared Function SetSegmentalJointResult(ByRef t As TunnelInstance, ByRef TRING As TunnelRingTemplate, ByRef nST As Integer, ByRef r As TunnelSegmentResults, ByRef THETA_DEG As Double,
                                                           ByRef iSTARTPANEL As Integer, ByRef iENDPANEL As Integer, ByRef P3 As Project3D_Deep, ByRef offsetConstructionDX As Double) As SegmentalJointResults
                '******************************************************
                'Purportse: Set segmental joint result for ring at specific theta

                'Inputs: nodal results, segmental joint instance, number of stages, start and end panel number
                '******************************************************


                Dim myresults As New SegmentalJointResults

                Dim nearDIST As Double
                Dim xINT As Double
                Dim yINT As Double
                Dim FOUND As Boolean = False

                'Step one, solve the vertical line radially and check each interval

                Dim THETA_RAD As Double = RAD(THETA_DEG + 90)
                FOUND = Path_Vector_Intesect(r.x, r.y, xINT, yINT, THETA_RAD, t.x, t.z)
                ' No crossing means no node can be assigned, so the caller leaves this joint out.
                If Not FOUND Then Return Nothing


                myresults.MyXML.Add_SimpleText("Set segmental joint for bearing stresses at " & Math.Round(THETA_DEG, 3) & " deg from vertical")


                ' The search is seeded with node 0's distance; with a strict less-than test, the
                ' first of several equally near nodes is kept.
                nearDIST = Math.Sqrt((xINT - r.x(0)) ^ 2 + (yINT - r.y(0)) ^ 2)

                Dim iRESULT As Integer = 0
                Dim DX As Double = nearDIST

                For i As Integer = 0 To r.x.GetUpperBound(0)

                    DX = Math.Sqrt((xINT - r.x(i)) ^ 2 + (yINT - r.y(i)) ^ 2)

                    If DX < nearDIST Then
                        iRESULT = i
                        nearDIST = DX
                    End If
                Next

                ' iRESULT is the row used in every per-node array of r (Mi, Mj, Ni, Nj, x, y, dx,
                ' dy) for this joint.
                myresults.MyXML.Add_SimpleEqual("Results set at node i", "int", iRESULT, " from tunnel result array")

                ' P1 is the segment before the joint and P2 the one after it; their thicknesses
                ' and joint tags define the two faces that meet.
                Dim P1 As SegmentalLining = SegmentalLining.ReturnFromTag(P3.TunnelData.PANELS, TRING.SEGS(iSTARTPANEL).SectionTag)
                Dim P2 As SegmentalLining = SegmentalLining.ReturnFromTag(P3.TunnelData.PANELS, TRING.SEGS(iENDPANEL).SectionTag)

                'get joint center

                Dim t1 As Double = P1.T

                ' The crossing point found above is overwritten here: the joint centre is placed
                ' on the ring's outer radius D/2 along the same direction, then moved inward by
                ' half the first segment's thickness, scaled by ConvDX into the units of D. With D
                ' = 6 and a scaled thickness of 0.3, the centre lies 2.85 from the tunnel centre.
                xINT = 0.5 * TRING.D * Math.Cos(THETA_RAD) + t.x
                yINT = 0.5 * TRING.D * Math.Sin(THETA_RAD) + t.z

                xINT = xINT - 0.5 * t1 * Math.Cos(THETA_RAD) * P3.GeneralInfo.ConvDX
                yINT = yINT - 0.5 * t1 * Math.Sin(THETA_RAD) * P3.GeneralInfo.ConvDX

                myresults.MyXML.Add_SimpleEqual("Joint x", "int", Math.Round(xINT, 3), P3.GeneralInfo.UnitL & " at theoretical ring center")
                myresults.MyXML.Add_SimpleEqual("Joint EL", "int", Math.Round(yINT, 3), P3.GeneralInfo.UnitL & " at theoretical ring center")
                myresults.MyXML.Add_SimpleText("Offsets in the following calculations are from the inner or outer ring edges.")

                ' THETA keeps the angle measured from the x axis in radians, not the input angle
                ' from the vertical.
                myresults.THETA = THETA_RAD
                myresults.iNODE = iRESULT

                ' Brackets are needed because VB names are not case sensitive and In is a keyword.
                Dim [iN] As Integer = myresults.iNODE

                ' If the result arrays hold fewer stages than nST, the exception ends the loop and
                ' the missing entries of M, P and THETArot are filled with zeros.
                Try

                    ' The bound is inclusive, so each list gets nST + 1 entries, one per stage
                    ' from 0 to nST.
                    For ii As Integer = 0 To nST

                        ' The end moment with the larger magnitude is kept with its sign; for Mi =
                        ' -40 and Mj = 25 the stage moment is -40. Equal magnitudes keep Mi.
                        If Math.Abs(r.Mi([iN], ii)) >= Math.Abs(r.Mj([iN], ii)) Then
                            myresults.M.Add(r.Mi([iN], ii))
                        Else
                            myresults.M.Add(r.Mj([iN], ii))
                        End If

                        ' Axial force takes the algebraic maximum, not the larger magnitude: Ni =
                        ' -10 and Nj = 5 give 5.
                        myresults.P.Add(Math.Max(r.Ni([iN], ii), r.Nj([iN], ii)))
                        ' Rotations start at zero and are filled in per stage by
                        ' CalculateSegmentalJointRotation once all joints of the ring exist.
                        myresults.THETArot.Add(0.0#)

                    Next

                Catch ex As Exception
                    ' The padding loops top each list up to nST + 1 entries so later loops from 0
                    ' to nST can index them.
                    While myresults.M.Count <= nST
                        myresults.M.Add(0.0#)
                    End While
                    While myresults.P.Count <= nST
                        myresults.P.Add(0.0#)
                    End While
                    While myresults.THETArot.Count <= nST
                        myresults.THETArot.Add(0.0#)
                    End While
                End Try

                'determine INSIDE or outside joint

                Dim bINSIDE As Boolean = False
                Dim mMAX As Double = List_FindMAX(myresults.M)

                ' Math.Abs(m) > m holds only for negative m, so bINSIDE becomes True as soon as
                ' any stage has a negative moment; zero moments do not count.
                For Each m As Double In myresults.M

                    If Math.Abs(m) > m Then
                        bINSIDE = True
                        Exit For
                    End If

                Next

                ' The construction offset is always applied with a negative sign first and flipped
                ' to positive when some stage moment is negative: an input of 10 or -10 gives -10,
                ' or +10 when bINSIDE is set.
                Dim offsetDX As Double = -1.0# * Math.Abs(offsetConstructionDX)
                If bINSIDE Then offsetDX = offsetDX * -1

                Dim PT1 As Double = P1.T
                Dim PT2 As Double = P2.T

                ' Face edges are measured from the ring centre line, outer positive and inner
                ' negative. Only the start face is shifted by offsetDX: with PT1 = 300 and
                ' offsetDX = -10 its outer edge is at 140 and its inner edge at -160, while a
                ' 300-thick end face spans -150 to 150.
                Dim xOUT1 As Double = PT1 / 2 + offsetDX
                Dim xIN1 As Double = -PT1 / 2 + offsetDX

                Dim xOUT2 As Double = PT2 / 2
                Dim xIN2 As Double = -PT2 / 2

                ' The start segment's right joint and the end segment's left joint are the two
                ' joint profiles that face each other here.
                Dim J1 As SegmentalJoint = SegmentalJoint.ReturnFromTag(P3.TunnelData.JOINTS, P1.TAG_JOINT_RIGHT)
                Dim J2 As SegmentalJoint = SegmentalJoint.ReturnFromTag(P3.TunnelData.JOINTS, P2.TAG_JOINT_LEFT)

                ' These stay zero when the matching joint profile is missing, so that face keeps
                ' its full thickness.
                Dim COVER1OUT As Double
                Dim COVER1IN As Double

                Dim COVER2OUT As Double
                Dim COVER2IN As Double

                If J1 IsNot Nothing Then

                    COVER1OUT = J1.ReturnOuterOffset
                    COVER1IN = J1.ReturnInternalOffset


                    ' Offsets are reported only when positive; zero offsets still enter the edge
                    ' calculation below.
                    If COVER1OUT > 0 Then
                        myresults.MyXML.Add_SimpleEqual("Outer offset for start joint Offset", "out.1",
                                                           Math.Round(COVER1OUT, P3.GeneralInfo.RoundDX + 1),
                                                           P3.GeneralInfo.UnitD)
                    End If
                    If COVER1IN > 0 Then
                        myresults.MyXML.Add_SimpleEqual("Inner offset for start joint Offset", "in.1",
                                                       Math.Round(COVER1IN, P3.GeneralInfo.RoundDX + 1),
                                                       P3.GeneralInfo.UnitD)
                    End If

                    'determine need for convex joint effective deflection
                    If J1.TYPE = 2 Or J1.TYPE = 3 Then

                        ' Despite its name, NLINEfMAX ends as the smallest axial force among
                        ' stages with a non-zero moment. It starts at the largest stage force, so
                        ' stages whose moment is zero cannot lower it. For P = [0, 50, 80] and M =
                        ' [0, 5, 3] it starts at 80 and ends at 50.
                        Dim NLINEfMAX As Double = List_FindMAX(myresults.P)

                        For ii As Integer = 0 To nST
                            If myresults.M(ii) <> 0.0# Then
                                If myresults.P(ii) < NLINEfMAX Then
                                    NLINEfMAX = Math.Min(myresults.P(ii), NLINEfMAX)
                                End If
                            End If

                        Next

                        myresults.MyXML.Add_SimpleEqual("Min axial force on ring P", "min", Math.Round(NLINEfMAX, P3.GeneralInfo.RoundF + 1),
                                                        P3.GeneralInfo.UnitWL)

                        myresults.MyXML.Add_SimpleText("Start joint is convex, calculate effective width based on min axial joint force:")

                        ' The minimum axial force, both joint profiles and both segments feed the
                        ' effective width, so the start and end blocks compute the same width from
                        ' the same inputs.
                        Dim EFFCX As Double = CalculateEffectiveWidthConvexJoints(NLINEfMAX, J1, J2, P1, P2, P3)

                        myresults.MyXML.Add_SimpleEqual("Max effective convex joint width b", "eff.max.1",
                                                        Math.Round(EFFCX, P3.GeneralInfo.RoundDX),
                                                        P3.GeneralInfo.UnitD)

                        If J1.TYPE = 3 Then
                            ' TYPE 3 sets equal outer and inner offsets so the remaining contact
                            ' is a strip of width EFFCX centred on the face: with PT1 = 300 and
                            ' EFFCX = 120 each offset is 90.
                            COVER1OUT = PT1 / 2 - EFFCX / 2
                            myresults.MyXML.Add_TwoParameterSubtract("offset", "max.1",
                                                       "0.5 t", "ring",
                                                       "0.5 b", "eff.max.1", Math.Round(COVER1OUT, P3.GeneralInfo.RoundDX),
                                                       P3.GeneralInfo.UnitD)

                            COVER1IN = COVER1OUT

                        Else
                            'set THETA and stresseso f convex joint
                            Dim COVER1 As Double = PT1 / 2 - EFFCX / 2

                            myresults.MyXML.Add_TwoParameterSubtract("offset", "max.1",
                                                      "0.5 t", "ring",
                                                       "0.5 b", "eff.max.1", Math.Round(COVER1, P3.GeneralInfo.RoundDX),
                                                       P3.GeneralInfo.UnitD)

                            ' TYPE 2 only enlarges the fixed offsets: each face keeps the larger
                            ' of its own offset and the convex value, so the convex width never
                            ' widens the contact beyond what the joint profile allows.
                            COVER1OUT = Math.Max(COVER1, COVER1OUT)
                            COVER1IN = Math.Max(COVER1, COVER1IN)

                            myresults.MyXML.Add_TwoParameterMaxComma("Outer start offset Offset", "out.1",
                                                      "Offset", "out.1",
                                                       "Offset", "max.1", Math.Round(COVER1OUT, P3.GeneralInfo.RoundDX),
                                                       P3.GeneralInfo.UnitD)

                            myresults.MyXML.Add_TwoParameterMaxComma("Inner start offset Offset", "in.1",
                                                     "Offset", "in.1",
                                                      "Offset", "max.1", Math.Round(COVER1IN, P3.GeneralInfo.RoundDX),
                                                      P3.GeneralInfo.UnitD)

                        End If


                    End If

                End If

                'get the cover from center of ring
                xOUT1 = xOUT1 - COVER1OUT
                ' After both offsets are removed, xOUT1 and xIN1 bound the start face's contact
                ' strip measured from the centre line; continuing the example with offsets of 20,
                ' the strip runs from -140 to 120.
                xIN1 = xIN1 + COVER1IN

                myresults.MyXML.Add_TwoParameterSubtract("Outer cover from center at start joint c", "out.1",
                                                           "0.5 t", "ring",
                                                       "offset", "out.1", Math.Round(xOUT1, P3.GeneralInfo.RoundDX),
                                                       P3.GeneralInfo.UnitD)

                ' The inner edge is negative, so its magnitude is reported.
                myresults.MyXML.Add_TwoParameterSubtract("Inner cover from center at start joint c", "in.1",
                                                           "0.5 t", "ring",
                                                       "offset", "in.1", Math.Round(Math.Abs(xIN1), P3.GeneralInfo.RoundDX),
                                                       P3.GeneralInfo.UnitD)


                ' The end face is treated like the start face, using J2's offsets and convex type,
                ' but without the construction offset.
                If J2 IsNot Nothing Then

                    COVER2OUT = J2.ReturnOuterOffset
                    COVER2IN = J2.ReturnInternalOffset

                    If COVER2OUT > 0 Then
                        myresults.MyXML.Add_SimpleEqual("Outer offset for end joint Offset", "out.2",
                                                        Math.Round(COVER2OUT, P3.GeneralInfo.RoundDX + 1),
                                                        P3.GeneralInfo.UnitD)
                    End If
                    If COVER2IN > 0 Then
                        myresults.MyXML.Add_SimpleEqual("Inner offset for end joint Offset", "in.2",
                                                       Math.Round(COVER2IN, P3.GeneralInfo.RoundDX + 1),
                                                       P3.GeneralInfo.UnitD)
                    End If

                    'determine need for convex joint effective deflection
                    If J2.TYPE = 2 Or J2.TYPE = 3 Then

                        ' Same minimum-force search as for the start joint: stages with zero
                        ' moment cannot lower it.
                        Dim NLINEfMAX As Double = List_FindMAX(myresults.P)

                        For ii As Integer = 0 To nST
                            If myresults.M(ii) <> 0.0# Then
                                If myresults.P(ii) < NLINEfMAX Then
                                    NLINEfMAX = Math.Min(myresults.P(ii), NLINEfMAX)
                                End If
                            End If

                        Next

                        myresults.MyXML.Add_SimpleEqual("Min axial force on ring P", "min", Math.Round(NLINEfMAX, P3.GeneralInfo.RoundF + 1),
                                                        P3.GeneralInfo.UnitWL)

                        myresults.MyXML.Add_SimpleText("End joint is convex, calculate effective width based on min axial joint force:")

                        Dim EFFCX As Double = CalculateEffectiveWidthConvexJoints(NLINEfMAX, J1, J2, P1, P2, P3)

                        myresults.MyXML.Add_SimpleEqual("Max effective convex joint width b", "eff.max.2",
                                                        Math.Round(EFFCX, P3.GeneralInfo.RoundDX),
                                                        P3.GeneralInfo.UnitD)

                        ' TYPE 3 sets both end-face offsets to half the thickness less half the
                        ' effective width.
                        If J2.TYPE = 3 Then
                            COVER2OUT = PT2 / 2 - EFFCX / 2
                            COVER2IN = COVER2OUT
                            myresults.MyXML.Add_TwoParameterSubtract("offset", "max.2",
                                                       "0.5 t", "ring",
                                                       "0.5 b", "eff.max.2", Math.Round(COVER2OUT, P3.GeneralInfo.RoundDX),
                                                       P3.GeneralInfo.UnitD)

                        Else
                            'set THETA and stresseso f convex joint

                            Dim COVER2 As Double = PT2 / 2 - EFFCX / 2

                            myresults.MyXML.Add_TwoParameterSubtract("offset", "max.2",
                                                      "0.5 t", "ring",
                                                       "0.5 b", "eff.max.1", Math.Round(COVER2, P3.GeneralInfo.RoundDX),
                                                       P3.GeneralInfo.UnitD)

                            ' As for the start face, a TYPE 2 end joint never reduces its fixed
                            ' offsets.
                            COVER2OUT = Math.Max(COVER2, COVER2OUT)
                            COVER2IN = Math.Max(COVER2, COVER2IN)

                            myresults.MyXML.Add_TwoParameterMaxComma("Outer end offset Offset", "out.2",
                                                      "Offset", "out.2",
                                                       "Offset", "max.2", Math.Round(COVER2OUT, P3.GeneralInfo.RoundDX),
                                                       P3.GeneralInfo.UnitD)

                            myresults.MyXML.Add_TwoParameterMaxComma("Inner end offset Offset", "in.2",
                                                     "Offset", "in.2",
                                                      "Offset", "max.2", Math.Round(COVER2IN, P3.GeneralInfo.RoundDX),
                                                      P3.GeneralInfo.UnitD)

                        End If


                    End If

                End If

                'get the two cover from center of ring
                xOUT2 = xOUT2 - COVER2OUT
                ' xOUT2 and xIN2 now bound the end face's contact strip.
                xIN2 = xIN2 + COVER2IN


                myresults.MyXML.Add_TwoParameterSubtract("Outer cover from center at end joint c", "out.2",
                                                           "0.5 t", "ring",
                                                          "offset", "out.2", Math.Round(xOUT2, P3.GeneralInfo.RoundDX),
                                                          P3.GeneralInfo.UnitD)

                myresults.MyXML.Add_TwoParameterSubtract("Inner cover from center at end joint c", "in.2",
                                                           "0.5 t", "ring",
                                                       "offset", "in.2", Math.Round(Math.Abs(xIN2), P3.GeneralInfo.RoundDX),
                                                       P3.GeneralInfo.UnitD)

                'determine effective joint width
                Dim xOUT As Double = Math.Max(xIN1, xIN2)
                Dim xIN As Double = Math.Min(xOUT1, xOUT2)

                'effective joint width for contact stresses
                myresults.MyXML.Add_TwoParameterMinComma("Outer cover c", "out",
                                                     "c", "out.1",
                                                     "c", "out2", Math.Round(xIN, P3.GeneralInfo.RoundDX),
                                                     P3.GeneralInfo.UnitD)

                myresults.MyXML.Add_TwoParameterMinComma("Inner cover c", "in",
                                                     "c", "in.1",
                                                     "c", "in2", Math.Round(-xOUT, P3.GeneralInfo.RoundDX),
                                                     P3.GeneralInfo.UnitD)


                ' Faces that do not overlap give a negative difference, which is clamped here to a
                ' zero width.
                myresults.tEffective = Math.Max(xIN - xOUT, 0.0)

                myresults.MyXML.Add_TwoParameterAdd("Effective joint width t", "eff",
                                                    "c", "out",
                                                    "c", "in", Math.Round(myresults.tEffective, P3.GeneralInfo.RoundDX),
                                               P3.GeneralInfo.UnitD)

                ' The edges are scaled by ConvDX into the units of the ring coordinates before the
                ' line is built.
                xOUT = xOUT * P3.GeneralInfo.ConvDX
                xIN = xIN * P3.GeneralInfo.ConvDX

                'generate a RT line for the joint
                Dim NP As Integer = 25
                ' The contact line has NP + 1 = 26 points spaced evenly along Y from the inner
                ' edge to the outer edge with X = 0, which is the radial direction of a crown
                ' joint before rotation.
                Dim PX As New List(Of Node3D)

                Dim iP As Integer = 0

                For iP = 0 To NP
                    PX.Add(
                    New Node3D With {.Y = (xOUT + (xIN - xOUT) * iP / NP)})

                Next

                ' The line is turned about the origin by the joint angle from the vertical so it
                ' follows this joint's radial direction; it is moved to the joint centre only
                ' afterwards.
                Dim theta_jrad As Double = RAD(THETA_DEG)

                ' At zero angle the points already lie on the crown's radial line, so no rotation
                ' is needed.
                If theta_jrad <> 0.0# Then
                    'need to rotate coordinates

                    Dim x0 As Double = 0.0#
                    Dim z0 As Double = 0.0#
                    Rotate_CoordinatesMult(PX, x0, z0, theta_jrad)

                End If

                myresults.RT.np = NP

                ' The RT arrays are resized for nST stages after np is set; xp and yp are then
                ' written for indices 0 to NP.
                Redim_RT_Line(myresults.RT, nST, True)

                For iP = 0 To NP
                    ' Translating by the joint centre places the line across the ring at the
                    ' joint.
                    myresults.RT.xp(iP) = PX(iP).X + xINT
                    myresults.RT.yp(iP) = PX(iP).Y + yINT
                Next

                ' NodeRef keeps the joint centre; the stress routine measures from it to the first
                ' line point to get the joint eccentricity.
                myresults.NodeRef = New Node3D With {.X = xINT, .Y = yINT}
                myresults.SegmentStartIndex = iSTARTPANEL
                myresults.SegmentEndIndex = iENDPANEL

                Return myresults

            End Function
            ''' <summary>
            ''' Runs the stage stress calculation for every joint holder of every tunnel instance;
            ''' instances without joint results are skipped.
            ''' </summary>
            Public Shared Sub CalculateStressesForAllStagesForAllTunnelInstances(ByRef L As List(Of TunnelInstance), ByRef MyScratch As MyXML_Result, ByRef MyI As ProjectInformation)
                'Calculate stresses for all tunnel instances for all stages

                For Each T As TunnelInstance In L

                    If T.JointResults IsNot Nothing Then
                        CalculateStressesForAllStagesForHolder(T.JointResults, MyScratch, MyI)
                    End If

                Next

            End Sub
            ''' <summary>
            ''' A failure on one joint is caught and ignored so the remaining joints are still
            ''' calculated; that joint keeps whatever stresses its RT line held before. Each joint
            ''' writes into its own report, s.MyXML, in place of the scratch report passed in.
            ''' </summary>
            Public Shared Sub CalculateStressesForAllStagesForHolder(ByRef L As List(Of SegmentalJointResultHolder), ByRef MyScratch As MyXML_Result, ByRef MyI As ProjectInformation)

                If L Is Nothing Then Return

                For Each j As SegmentalJointResultHolder In L
                    If j IsNot Nothing Then

                        For Each s As SegmentalJointResults In j.L
                            If s IsNot Nothing Then

                                'SINGLE INSTANCE
                                Try
                                    CalculateStressesForAllStages(s, s.MyXML, MyI)
                                Catch ex As Exception

                                End Try

                            End If
                        Next
                    End If

                Next

            End Sub
            ''' <summary>
            ''' Computes contact stresses on a joint's RT line for each stage that carries any
            ''' force. The joint eccentricity is the distance from the joint centre to the middle of
            ''' the contact strip; the axial force times this eccentricity is added to the joint
            ''' moment scaled by one minus zFactor, and the net moment and axial force go to the
            ''' inclined RT-line stress routine. Stresses are rescaled into report units at the end.
            ''' </summary>
            Public Shared Sub CalculateStressesForAllStages(ByRef o As SegmentalJointResults, ByRef MyScratch As MyXML_Result, ByRef MyI As ProjectInformation)

                'Calculate base stresses on line

                Dim NS As Integer = o.P.Count - 1

                ' The first RT point was built at the strip's inner edge, so bdx is that edge's
                ' distance from the joint centre.
                Dim bdx As Double = Node_DistancePlan(o.NodeRef, New Node3D With {.X = o.RT.xp(0), .Y = o.RT.yp(0)})

                ' For an inner edge xOUT below zero, EFFbdx = -xOUT - (xIN - xOUT)/2 = -(xIN +
                ' xOUT)/2, the negative of the strip midpoint: with ConvDX = 1, a strip from -140
                ' to 120 gives 140 - 130 = 10. It is positive when the strip is shifted toward the
                ' inner face.
                Dim EFFbdx As Double = bdx - (o.tEffective * MyI.ConvDX) / 2

                o.MyXML.Add_SimpleEqual("B", "j", Math.Round(bdx * MyI.ConvLD, MyI.RoundDX), MyI.UnitD & " segment length minus groove depths")
                o.MyXML.Add_SimpleEqual("t", "eff", Math.Round(o.tEffective, MyI.RoundDX), MyI.UnitD & " contact length with offset")
                o.MyXML.Add_TwoParameterSubtract("Joint eccentricity ecc", "1",
                                                           "B", "j",
                                                        "0.5 t", "eff", Math.Round(EFFbdx, 3),
                                                            MyI.UnitL)

                Dim rat As Double
                Dim zONLINE As Double
                Dim DUM1 As Double
                Dim DUM2 As Double
                'stresses are multiplied at RT_Wall
                For i As Integer = 0 To NS

                    ' loadState stays -1 unless the net moment turns out negative.
                    Dim loadState As Integer = -1

                    ' Stages with neither axial force nor moment are skipped, and their RT
                    ' stresses are left as they were.
                    If (o.P(i) <> 0.0#) Or (o.M(i) <> 0.0) Then

                        o.MyXML.Add_SimpleText("Segmental join base stress calculations for stage " & i)

                        ' A joint factor of 0.3 leaves 0.7 of the nodal moment on the joint.
                        Dim zFactor As Double = 1.0# - o.zFactor

                        o.MyXML.Add_TwoParameterSubtract("m", "z",
                                                           "1", "",
                                                           "z", "f", Math.Round(zFactor, 3),
                                                        " moment amplification factor for joints")

                        ' Eccentricity moment from the axial force acting off the centre line: P =
                        ' 1000 and ecc = 0.005 give 5.
                        Dim M1 As Double = o.P(i) * EFFbdx

                        o.MyXML.Add_TwoParameterMultiply("M", "ecc",
                                                          "P", "axial",
                                                          "ecc", "1", Math.Round(M1, MyI.RoundM),
                                                          MyI.UnitM & " eccentricity moment")

                        ' With M = 20 and a factor of 0.7, MNET = 14 + 5 = 19.
                        Dim MNET As Double = o.M(i) * zFactor + M1

                        o.MyXML.Add_TwoParameterAdd("M", "net",
                                                    "M m", "z",
                                                    "M", "ecc", Math.Round(MNET, MyI.RoundM),
                                                    MyI.UnitM & " net moment on joint")

                        ' The stress routine is always given a non-negative moment; a negative net
                        ' moment flips loadState to +1 and its magnitude is passed instead.
                        If MNET < 0 Then
                            'apply LOADSTATE - to see outside tension loading state


                            loadState = loadState * -1
                            MNET = Math.Abs(MNET)
                        End If

                        ' Stage i's stresses are computed on o.RT; the returned ratio is not used
                        ' further here.
                        rat = MOD_RT_WALL.Calc_RT_Wall_BaseStressesOnRTLineInclined(i, o.RT,
                                                                                      loadState,
                                                                                     MNET,
                                                                                     o.P(i),
                                                                                     zONLINE, DUM1, DUM2,
                                                                                    MyScratch, MyI, "joint")

                    End If

                Next

                '3 restore stress units
                Dim convR As Double = 1

                ' Unit system 1 divides by a fixed 144; other systems divide by ConvE.
                If MyI.UnitSystem = 1 Then
                    convR = 1 / 144.0#
                Else
                    convR = 1 / MyI.ConvE
                End If

                ' The whole stress array is rescaled once after the loop, including stages skipped
                ' above.
                ArrayDouble_Multiply(o.RT.st, convR)

            End Sub
            ''' <summary>
            ''' Sorts a ring's joints by node index, their position along the nodal result path, and
            ''' treats that order as the ring sequence: each joint's previous neighbour is the one
            ''' before it, the first joint's previous neighbour is the last, and the last joint's
            ''' next neighbour is the first. Rotations are then computed per stage from those two
            ''' neighbours. With iNODE values 40, 10 and 25 for joints 0, 1 and 2, the sorted order
            ''' is 1, 2, 0, so joint 1 sits between joints 0 and 2.
            ''' </summary>
            Public Shared Sub CalculateSegmentalJointRotation(ByRef o As SegmentalJointResultHolder, ByRef T As TunnelInstance, ByRef r As TunnelSegmentResults, ByRef MyI As ProjectInformation,
                                                              ByRef nST As Integer)

                'start/end sort joint results - first order rotation relative to vertical axis and sort them, new array to sort joints

                Dim ORDER As New List(Of Integer)
                ' INDX holds positions in o.L and ORDER the node index of each, kept side by side.
                Dim INDX As New List(Of Integer)

                Dim count As Integer = -1

                For Each j As SegmentalJointResults In o.L
                    count += 1
                    INDX.Add(count)
                    ORDER.Add(j.iNODE)
                Next

                're-sort indexes and results by increasing iNODE index
                For i As Integer = 0 To INDX.Count - 2

                    ' A simple exchange sort; both lists are swapped together so each INDX entry
                    ' still names the joint whose node index sits beside it in ORDER.
                    For j As Integer = i + 1 To INDX.Count - 1

                        If ORDER(i) > ORDER(j) Then
                            SwapValues(ORDER(i), ORDER(j))
                            SwapValues(INDX(i), INDX(j))
                        End If

                    Next

                Next

                ' Starting with the last sorted joint as the previous one closes the ring for the
                ' first joint.
                Dim iLASTCLOCK As Integer = INDX(INDX.Count - 1)
                Dim i0 As Integer = INDX.Count - 1

                'Now, sorted, calculate end slope and rotation for first end
                For i As Integer = 0 To INDX.Count - 1

                    Dim j2 As SegmentalJointResults = o.L(INDX(i))
                    Dim J0 As SegmentalJointResults = o.L(iLASTCLOCK)

                    Dim J1 As SegmentalJointResults
                    ' The last joint in sorted order takes the first as its next neighbour.
                    If i < i0 Then
                        J1 = o.L(INDX(i + 1))
                    Else
                        J1 = o.L(INDX(0))
                    End If

                    For ii As Integer = 0 To nST

                        ' Stages without force keep the zero rotation set when the joint was
                        ' built.
                        If (j2.P(ii) <> 0.0#) Or (j2.M(ii) <> 0.0#) Then
                            j2.THETArot(ii) = CalculateSegmentalJointRotation(j2, J1, J0, 0, ii, T, r, MyI)
                        End If

                    Next

                    ' The current joint becomes the previous neighbour for the next pass.
                    iLASTCLOCK = INDX(i)

                Next


            End Sub
            ''' <summary>
            ''' Returns the joint rotation for stage MyN in degrees. At this joint it measures the
            ''' angle between the next joint and the tunnel centre and the angle between the
            ''' previous joint and the tunnel centre, first on undeformed node positions and then on
            ''' positions shifted by the stage displacements. The two angle changes are added, and
            ''' the sum is given a sign opposite to the stage moment: positive for a negative
            ''' moment, negative for a positive one, and left as computed when the moment is zero.
            ''' </summary>
            Public Shared Function CalculateSegmentalJointRotation(ByRef o As SegmentalJointResults, ByRef JNEXT As SegmentalJointResults, ByRef JPREV As SegmentalJointResults, ByRef MyN0 As Integer, ByRef MyN As Integer,
                                                                   ByRef T As TunnelInstance, ByRef r As TunnelSegmentResults, ByRef MyI As ProjectInformation) As Double

                o.MyXML.Add_SimpleText("Calculate joint rotation for stage " & MyN)

                'calculate cumulative rotations 
                Dim j_i As New Node3D With {.X = r.x(o.iNODE), .Y = r.y(o.iNODE)}
                Dim j_if As Node3D = j_i.Clone
                o.MyXML.Add_SimpleEqual("Initial joint coordinates x", "i", Math.Round(j_i.X, 5), MyI.UnitL)
                o.MyXML.Add_SimpleEqual("Initial joint coordinates y", "i", Math.Round(j_i.Y, 5), MyI.UnitL)

                Dim j_i1 As New Node3D With {.X = r.x(JNEXT.iNODE), .Y = r.y(JNEXT.iNODE)}
                Dim j_i1f As Node3D = j_i1.Clone
                o.MyXML.Add_SimpleEqual("Next joint coordinates x", "i+1", Math.Round(j_i1.X, 5), MyI.UnitL)
                o.MyXML.Add_SimpleEqual("Next joint coordinates y", "i+1", Math.Round(j_i1.Y, 5), MyI.UnitL)

                Dim j_im1 As New Node3D With {.X = r.x(JPREV.iNODE), .Y = r.y(JPREV.iNODE)}
                Dim j_im1f As Node3D = j_im1.Clone
                o.MyXML.Add_SimpleEqual("Previous joint coordinates x", "i-1", Math.Round(j_im1.X, 5), MyI.UnitL)
                o.MyXML.Add_SimpleEqual("Previous joint coordinates y", "i-1", Math.Round(j_im1.Y, 5), MyI.UnitL)

                'get deformed position relative to vertical making sure direction is positive to tunnal axis, negative axis relative to ring center
                j_if.X += r.dx(o.iNODE, MyN) * MyI.ConvDX
                j_if.Y += -r.dy(o.iNODE, MyN) * MyI.ConvDX
                o.MyXML.Add_SimpleEqual("Final joint coordinates x", "f", Math.Round(j_if.X, 5), MyI.UnitL)
                o.MyXML.Add_SimpleEqual("Final joint coordinates y", "f", Math.Round(j_if.Y, 5), MyI.UnitL)

                j_i1f.X += r.dx(JNEXT.iNODE, MyN) * MyI.ConvDX
                j_i1f.Y += -r.dy(JNEXT.iNODE, MyN) * MyI.ConvDX
                o.MyXML.Add_SimpleEqual("Final next joint coordinates x", "f+1", Math.Round(j_i1f.X, 5),
                                               MyI.UnitL & ", dx = " & Math.Round(r.dx(JNEXT.iNODE, MyN), MyI.RoundDX + 2))
                o.MyXML.Add_SimpleEqual("Final next joint coordinates y", "f+1", Math.Round(j_i1f.Y, 5),
                                       MyI.UnitL & ", dy = " & Math.Round(r.dy(JNEXT.iNODE, MyN), MyI.RoundDX + 2))

                j_im1f.X += r.dx(JPREV.iNODE, MyN) * MyI.ConvDX
                j_im1f.Y += -r.dy(JPREV.iNODE, MyN) * MyI.ConvDX
                o.MyXML.Add_SimpleEqual("Final previous joint coordinates x", "f-1", Math.Round(j_im1f.X, 5),
                                             MyI.UnitL & ", dx = " & Math.Round(r.dx(JPREV.iNODE, MyN), MyI.RoundDX + 2))
                o.MyXML.Add_SimpleEqual("Final previous joint coordinates y", "f-1", Math.Round(j_im1f.Y, 5),
                                       MyI.UnitL & ", dy = " & Math.Round(r.dy(JPREV.iNODE, MyN), MyI.RoundDX + 2))

                ' The tunnel centre is taken as the instance's (x, z), the same plane as the nodal
                ' result coordinates.
                Dim TunnelCenter As New Node3D With {.X = T.x, .Y = T.z}

                'get angle to REST of bar
                Dim theta_ialpha As Double = FindAngle_From3Points(j_i1, j_i, TunnelCenter)
                Dim theta_falpha As Double = FindAngle_From3Points(j_i1f, j_if, TunnelCenter)
                o.MyXML.Add_SimpleEqual("Initial angle to next joint alpha", "i", "" & DEG(Math.Round(theta_ialpha, 6)) & "", "deg")
                o.MyXML.Add_SimpleEqual("Final angle to next joint alpha", "f", "" & DEG(Math.Round(theta_falpha, 6)) & "", "deg")

                Dim theta_ibeta As Double = FindAngle_From3Points(j_im1, j_i, TunnelCenter)
                Dim theta_fbeta As Double = FindAngle_From3Points(j_im1f, j_if, TunnelCenter)
                o.MyXML.Add_SimpleEqual("Initial angle to previous joint beta", "i", "" & DEG(Math.Round(theta_ibeta, 6)) & "", "deg")
                o.MyXML.Add_SimpleEqual("Final angle to previous joint beta", "f", "" & DEG(Math.Round(theta_fbeta, 6)) & "", "deg")

                ' Each change is the deformed angle minus the undeformed one, in degrees.
                Dim thetaALPHA As Double = DEG((theta_falpha - theta_ialpha))
                Dim THETABETA As Double = DEG((theta_fbeta - theta_ibeta))

                o.MyXML.Add_TwoParameterSubtract(GREEK_DELTA_CAP, "alpha",
                                                  "alpha", "f",
                                                  "alpha", "i", Math.Round(thetaALPHA, 6),
                                                     "deg")

                o.MyXML.Add_TwoParameterSubtract(GREEK_DELTA_CAP, "beta",
                                                  "beta", "f",
                                                  "beta", "i", Math.Round(THETABETA, 6),
                                                     "deg")

                If thetaALPHA < 0 And THETABETA > 0 Then
                    thetaALPHA = thetaALPHA
                End If
                If THETABETA < 0 And thetaALPHA > 0 Then
                    thetaALPHA = thetaALPHA
                End If

                ' Example: changes of 0.02 and -0.05 sum to -0.03; a negative stage moment returns
                ' 0.03 and a positive one -0.03.
                Dim THETA_TOTAL As Double = thetaALPHA + THETABETA
                If o.M(MyN) < 0 Then
                    'theta_total is negative
                    THETA_TOTAL = Math.Abs(THETA_TOTAL)

                    o.MyXML.Add_TwoParameterAdd(GREEK_DELTA_CAP, "total." & MyN,
                                                       GREEK_DELTA_CAP, "alpha",
                                                       GREEK_DELTA_CAP, "beta", Math.Round(THETA_TOTAL, 6),
                                                       "deg")

                ElseIf o.M(MyN) > 0 Then
                    'theta_total is positive
                    THETA_TOTAL = -1 * Math.Abs(THETA_TOTAL)

                    o.MyXML.Add_TwoParameterAdd(GREEK_DELTA_CAP, "total." & MyN,
                                                      GREEK_DELTA_CAP, "alpha",
                                                      GREEK_DELTA_CAP, "beta", Math.Round(THETA_TOTAL, 6),
                                                      "deg set negative for negative moment")

                End If

                Return THETA_TOTAL

            End Function
            ''' <summary>
            ''' Returns the convex-joint contact width b = 1.6 sqrt(N L De Reff), with N scaled by
            ''' ConvLD. Reff combines both joint radii as 2 r1 r2 / (r1 + r2): radii 4 and 12 give
            ''' 6, and equal radii give that radius. De adds (1 - v^2) / (ConvFY E) for each
            ''' segment's concrete. If the product under the root is 0.0025, b = 1.6 × 0.05 = 0.08;
            ''' Math.Sqrt of a negative product yields NaN.
            ''' </summary>
            Public Shared Function CalculateEffectiveWidthConvexJoints(ByRef Nlinear As Double, ByRef J1 As SegmentalJoint, ByRef J2 As SegmentalJoint,
                                                                       ByRef P1 As SegmentalLining, ByRef P2 As SegmentalLining, ByRef P3 As Project3D_Deep) As Double
                '**************************************************************************
                'Purpose: calculate effective width for segmental ring deflection calculations under joint contact stresses
                'b = 1.6 sqrt(N De Ec b L)
                'N - axial force on gasket in ring
                'De = effective deflectivity coefficent for radial deflection of conbex circular shapes
                'Ec - concrete strain
                'b - thickness of segment
                'L - segment length
                'Joints are sort with 0.5t at TOP top so all angles to the vertical are positive
                '**************************************************************************

                Dim Reff As Double = 2 * J1.rConvex * J2.rConvex / (J1.rConvex + J2.rConvex)
                Dim DE As Double = (1 - P3.Concrete(P1.ConcMatIndex).v ^ 2) / (P3.GeneralInfo.ConvFY * P3.Concrete(P1.ConcMatIndex).E) +
                                    (1 - P3.Concrete(P2.ConcMatIndex).v ^ 2) / (P3.GeneralInfo.ConvFY * P3.Concrete(P2.ConcMatIndex).E)
                Dim L As Double = 1

                ' A joint length of zero or less leaves L unchanged, which also avoids dividing by
                ' zero.
                If J1.Joint_L <= 0.0# Then


                Else
                    ' L becomes the larger of itself and width over joint length: width 1.5 over
                    ' joint length 1.0 gives 1.5, while ratios below 1 leave L at 1.
                    L = Math.Max(P1.width / J1.Joint_L, L)

                End If

                If J2.Joint_L <= 0.0# Then


                Else
                    L = Math.Max(P2.width / J2.Joint_L, L)

                End If

                Dim BeffBurstReduction As Double = 1.6 * Math.Sqrt(Nlinear * P3.GeneralInfo.ConvLD * L * DE * Reff)


                Return BeffBurstReduction

            End Function
        End Class
        ''' <summary>
        ''' Runs design checks on existing joint holders of a tunnel instance: TBM thrust and
        ''' torsion, edge shear from joint forces, crack widths, gasket sealing, gasket bolt forces
        ''' and erection bolt forces from hanging panels. Most checks look up the ring template, the
        ''' tunnel section and its final lining, and stop for a holder when the lining is not a
        ''' reinforcedConcreteLining.
        ''' </summary>
        Public Class SegmentalLiningChecksCalculator
            ''' <summary>
            ''' Entry point per tunnel instance. With no matching TBM profile, TBM results are reset
            ''' on every non-null holder; otherwise each holder is rechecked against the profile.
            ''' Crack widths, gasket and erection-bolt results are recalculated for every holder in
            ''' both cases.
            ''' </summary>
            Public Shared Sub GenerateTBMcontactChecksETCForAll(ByRef t As TunnelInstance, ByRef P3 As Project3D_Deep, ByRef C As ConcreteCode, ByRef DS As DesignSection)

                Dim TBM As TBMprofile = TBMprofile.ReturnFromTag(P3.TunnelData.TBMPROFILES, t.TBM_PROFILE_TAG)
                If TBM Is Nothing Then
                    'reset all TBM checks

                    For Each j As SegmentalJointResultHolder In t.JointResults
                        If j IsNot Nothing Then
                            j.ResetTBMchecks()

                        End If
                    Next

                Else

                    For Each j As SegmentalJointResultHolder In t.JointResults
                        TBMcontactCalculationsEtc(t, j, TBM, P3, C, DS)
                    Next

                End If

                For Each j As SegmentalJointResultHolder In t.JointResults
                    CalculateCrackWidthsGasketAndErectionBolts(t, j, P3, C, DS)
                Next

            End Sub
            ''' <summary>
            ''' Clears the holder's TBM results and recomputes them from one representative segment,
            ''' the first in the ring that is not of TBM category. Ram-shoe contact resistance,
            ''' bursting forces and the steel they need, edge-wedge shear resistance and two torsion
            ''' safety factors are worked out once per holder; edge shear is then checked for each
            ''' joint and each stage with compressive axial force, keeping the governing ratio.
            ''' </summary>
            Public Shared Sub TBMcontactCalculationsEtc(ByRef T As TunnelInstance, ByRef o As SegmentalJointResultHolder, ByRef TBM As TBMprofile, ByRef P3 As Project3D_Deep, ByRef C As ConcreteCode, ByRef DS As DesignSection)

                o.ResetTBMchecks()

                Dim TRING As TunnelRingTemplate = TunnelRingTemplate.ReturnFromTag(P3.TunnelData.RINGTEMPLATES, o.RingTemplate)
                Dim zMIN As Double = 0.0#
                ' zMIN receives the maximum ram-shoe contact stress from
                ' TBMcontactPressureResistance through its ByRef argument.
                If TRING Is Nothing Then Return

                'materials at TBM profiles
                Dim P1 As SegmentalLining = Nothing

                For Each SE As SegmentalLiningPositioned In TRING.SEGS
                    Dim P As SegmentalLining = SegmentalLining.ReturnFromTag(P3.TunnelData.PANELS, SE.SectionTag)
                    If P.Category <> EDEEP_SECTION_TYPE.TBM Then
                        ' Only the first qualifying segment is used; later segments of the ring
                        ' are not checked.
                        P1 = P.Clone(True)
                        Exit For
                    End If
                Next

                If P1 Is Nothing Then Return
                Dim TSEC As TunnelSection = TunnelSection.ReturnBasedOnTag(T.SectionTag, P3.TunnelSections)
                If TSEC Is Nothing Then Return




                Dim cSECTION As reinforcedConcreteLining
                ' DirectCast throws when the final lining is not a reinforcedConcreteLining, and
                ' the catch ends the check with the TBM results left reset.
                Try
                    cSECTION = DirectCast(P3.Linings(TSEC.LiningId_final), reinforcedConcreteLining)

                Catch ex As Exception
                    Return
                End Try


                'PERFORM TBM RELATED CONTACTS
                o.MyXML.Add_SimpleText("Perform TBM related checks for TBM profile " & TBM.Name)

                Dim fck As Double = P3.Concrete(cSECTION.concId).Fc
                Dim fyy As Double = P3.RebarSteel(cSECTION.steelrebarId).Fb
                o.MyXML.Add_SimpleEqual("f", "c", Math.Round(fck, DS.ProjectInfo.RoundF), " concrete strength at 28 days")
                o.MyXML.Add_SimpleEqual("f", "y", Math.Round(fyy, DS.ProjectInfo.RoundF), " rebar steel strength")

                Dim oRES1 As Double = TBMcontactPressureResistance(P1, P3.TunnelData, fck, C, P3.GeneralInfo, TBM, o.MyXML, zMIN)
                o.ContactTBMstress = zMIN
                o.ContactResistance = oRES1
                ' Contact utilisation is force per pad shoe times the bursting load factor over
                ' the resistance: a pad force of 2000, factor 1.5 and resistance 5000 give 0.6.
                o.RAT_ContactStress = TBM.ForcePerPadShoe * P3.TunnelData.LF_Bursting / o.ContactResistance

                o.BurstForceVertical = BurstingForceVertical(P1, P3.TunnelData, TBM, o.MyXML, P3.TunnelData.LF_Bursting, P3.GeneralInfo)
                o.BurstForceCircumferencial = BurstingForceCircumefencial(P1, TBM, o.MyXML, P3.TunnelData.LF_Bursting, P3.GeneralInfo)

                ' Steel needed to carry each bursting force at the design yield strength.
                o.MinReinfBurstingLong = ReturnMinBurstingReinforcement(o.BurstForceVertical, fyy, C, P3.GeneralInfo, o.MyXML, "burst.v", "st.min.bursting.long")
                o.MinReinfBurstingRadial = ReturnMinBurstingReinforcement(o.BurstForceCircumferencial, fyy, C, P3.GeneralInfo, o.MyXML, "burst.circ", "st.min.bursting.radial")

                o.MyXML.Add_SimpleText("Examine edge wedge shear resistance for max TBM eccentricity between segment and ram shoe:")

                ' With zero axial force this gives the baseline wedge resistance, which is also
                ' recorded for stages that carry no compression.
                o.HoopEdgeConcreteShearStrength = HoopForceShearWedgeResistance(0.0#, TBM.EccentricityMaxSegmentAndRamShoeContactArea, P1, cSECTION,
                                                                                C, P3.GeneralInfo, o.MyXML, P3, "hoop.edge.res.TBM")

                ' Both torsion routines also return their maximum torsion resistance through the
                ' ByRef MTmax and MTmaxVc values.
                o.FSTorsion_Friction = FS_TBM_Torsion(TBM, P3.GeneralInfo, o.MTmax, o.MyXML)
                o.FSTorsion_ConcreteShear = FS_TBM_TorsionConcreteVc(cSECTION, TBM, o.MTmaxVc, P3, C, TSEC.r, o.MyXML)

                Dim MaxShearRes As Double = o.HoopEdgeConcreteShearStrength
                Dim MinFS As Double = 1.5
                Dim MaxRat As Double = 0
                Dim vc_aci As Boolean = C.IsACI


                Dim MaxEdgeStress As Double = 0


                ' MaxRat is shared across all joints of the holder, so
                ' HoopEdgeConcreteShearStrength ends as the resistance at the single worst joint
                ' and stage.
                For Each L1 As SegmentalJointResults In o.L

                    Dim MaxShearStress As Double = 0

                    Dim xmlcurrent As New MyXML_Result


                    For i As Integer = 0 To L1.P.Count - 1

                        Dim xml_i As New MyXML_Result

                        ' Only stages with positive P are checked for edge shear; the others
                        ' record zero stress and the baseline resistance.
                        If L1.P(i) > 0 Then
                            'check segmental rings for failure due to joint edge contact stresses
                            Dim LFx As Double = DS.Staging(0).S(i).FS_STR_Wall

                            Dim myNEWINFO As New MOD_SoilCodes.General_SoilCode
                            Reset_SoilCode(myNEWINFO)

                            'Get new layer info using Mtemp()
                            DS.Return_TempUserCode(i, myNEWINFO)

                            If myNEWINFO.S(0).UseWallFS Then LFx = myNEWINFO.S(0).F_Wall

                            If DS.Staging(0).S(i).TUNNEL_LOAD_COMB_TAG <> 0 Then

                                Dim lc As SegmentalLiningLoadComb = SegmentalLiningLoadComb.ReturnFromTag(P3.TunnelData.LOADCOMBS, DS.Staging(0).S(i).TUNNEL_LOAD_COMB_TAG)
                                LFx = lc.GroundPressure

                            End If

                            xml_i.Add_SimpleEqual("LF", "edge.shear", Math.Round(LFx, 3), " load factor for checking edge shear")

                            'multpl pm by b (thickness of ring) and L lenght s distrubtion length (strip width)
                            Dim P As Double = L1.P(i) * LFx * P1.width * P3.GeneralInfo.ConvDX

                            'calculate shear stress

                            Dim tauEDGE As Double = EdgeShearStress(P, Math.Abs(L1.RT.ecc(i)) * P3.GeneralInfo.ConvLD, P1, cSECTION, P3.GeneralInfo, xml_i, vc_aci)

                            MaxShearStress = Math.Max(tauEDGE, MaxShearStress)

                            'get edge stress resistance for bdx
                            Dim P_bx As Double = L1.P(i) * P1.width * P3.GeneralInfo.ConvDX

                            Dim myRES As Double = HoopForceShearWedgeResistance(P_bx, TBM.EccentricityMaxSegmentAndRamShoeContactArea, P1, cSECTION,
                                                                                            C, P3.GeneralInfo, xml_i, P3, ".hoop.edge.res")


                            ' Stress over resistance; a ratio above 1 means the stress exceeds the
                            ' resistance.
                            Dim currentRAT As Double = tauEDGE / myRES

                            If currentRAT > MaxRat Then


                                MaxRat = currentRAT
                                o.HoopEdgeConcreteShearStrength = myRES

                                xmlcurrent.Add_SimpleText("Critical stage for edge shearing " & i)

                                xml_i.Add_SimpleEqual("vres", "hoop.edge.shear", Math.Round(myRES, P3.GeneralInfo.RoundF + 1),
                                                      P3.GeneralInfo.UnitFy)


                                xml_i.Add_FractionSimple("rat", "hoop.edge",
                                                     "", "t", "edge", "",
                                                         "", "vres", "hoop.edge.shear",
                                                     "", "", Math.Round(MaxRat, 3), " stress check")

                                ' The working for the governing stage replaces any earlier rows in
                                ' xmlcurrent.
                                xmlcurrent.MyRow.Clear()
                                xmlcurrent.MyRow.AddRange(xml_i.MyRow)

                            End If

                            ' Each joint's lists get one entry per stage, so their positions line
                            ' up with P.
                            L1.edgeShearStress.Add(tauEDGE)
                            L1.edgeShearStrength.Add(myRES)
                        Else
                            L1.edgeShearStress.Add(0.0#)
                            L1.edgeShearStrength.Add(MaxShearRes)
                        End If


                    Next


                    ' The holder keeps the largest edge shear stress over all joints and stages.
                    MaxEdgeStress = Math.Max(MaxEdgeStress, MaxShearStress)


                Next


                o.EdgeShearStressMax = MaxEdgeStress

            End Sub
            ''' <summary>
            ''' Recalculates results that need the reinforced concrete lining but not a TBM: crack
            ''' widths on the tunnel's first result set when enabled, gasket results, and
            ''' erection-bolt forces for the ring's panels. A missing template or section, or a
            ''' lining of another type, ends the routine before any result is changed.
            ''' </summary>
            Public Shared Sub CalculateCrackWidthsGasketAndErectionBolts(ByRef T As TunnelInstance, ByRef o As SegmentalJointResultHolder, ByRef P3 As Project3D_Deep, ByRef C As ConcreteCode, ByRef DS As DesignSection)

                Dim TRING As TunnelRingTemplate = TunnelRingTemplate.ReturnFromTag(P3.TunnelData.RINGTEMPLATES, o.RingTemplate)
                If TRING Is Nothing Then Return

                Dim TSEC As TunnelSection = TunnelSection.ReturnBasedOnTag(T.SectionTag, P3.TunnelSections)
                If TSEC Is Nothing Then Return

                'reinforced concrete design section
                Dim cSECTION As reinforcedConcreteLining

                Try
                    cSECTION = DirectCast(P3.Linings(TSEC.LiningId_final), reinforcedConcreteLining)
                Catch ex As Exception
                    Return
                End Try

                If T.CalculateCrackWidths Then
                    CalculateCrackWidthsForTunnelInstance(cSECTION, T.TunnelResults(0), DS, T, P3)
                End If


                CalculateGasketResultsForTunnelInstance(cSECTION, o, T, P3)

                ' Erection-bolt results are replaced, not appended, each time this runs.
                o.ErectionBoltResults.Clear()

                Dim RES As List(Of TunnelTopPanelHangingBoltResults) = CalculatePanelRingErectionBoltResults(cSECTION, TRING, P3, SteelCodes(DS.SteelCodeIndex))

                If RES IsNot Nothing Then
                    o.ErectionBoltResults.AddRange(RES)
                End If


            End Sub
            ''' <summary>
            ''' Returns the ram-shoe bearing resistance and, through sigma_c_fyUnits, the peak
            ''' contact stress under the pad force. The contact thickness is the panel thickness
            ''' less the left joint's internal and outer offsets, and the contact area is the
            ''' smaller of that and the ram-shoe height times the ram-shoe width. Resistance is
            ''' contact area times reduced design strength times the square root of distribution
            ''' area over contact area, capped by a code-dependent multiple of fcd times contact
            ''' area.
            ''' </summary>
            Public Shared Function TBMcontactPressureResistance(ByRef o As SegmentalLining, ByRef TunnelData As TunnelSegmentSectionHolder, ByRef fck As Double, ByRef C As ConcreteCode,
                                                                ByRef MyI As ProjectInformation, ByRef TBM As TBMprofile, ByRef MyXML As MyXML_Result, ByRef sigma_c_fyUnits As Double) As Double
                '******************************************************
                'Purportse: Calculate contact sress resistancd f TBM shoes
                'Specifies, building code
                'AASHTO - shall use as design code

                'Inputs: thickness of panel, width of marerial, segmental lining holder with TBM parameters, concrete, rebar codes

                'Output: contact stress resistance, reference contact concrete design stress f'cd referenced to fck in current units
                '******************************************************


                'AASHTO SECTION 5.8.4
                '0.8 f'cc Ac where Ac is tunnel segment contact area with TBM shoe, f'cc design strength of HSC
                'f'cc = f'c + K1 fl
                'f'c = uniaxial strength of HSC
                'fl = F/Ac

                'K1 = 7 concrete confinement coefficent for uniaxial compressiong adjacent under TBM pad shoes or grout shields
                ' f'cc strength of confined HSC in triaxial stress state
                'F is the force transmitted by the pad shoe X a load factor defined from a site specific analysis or 2.2 times the operating
                '   value for TBM force

                'Ec, Poisson's ratio and ultimate strain for f'ck and 90th percentile should be used

                ' von Mises Criteria is f'cc/fstrength < SQRT(1 -( fc/fstrength)^2 + 0.5( fc/fstrength)^2,
                ' 0.91 fstrength approx for about 2% probability of exceedance of fc

                'sigma_c = nominal resistance LF/fC_f - aver tunnel area covered by pad shoe
                'fc_f - 90th percentile strength of the design concrete mix in the tunnel panel (C = 1)
                'sigma_cu = ultimate uniaxial local tunnel lining
                'fC_f is local variation of concrete strength in tunnel liner from casting and construction imperfections

                'Vardanega and Bennett (2012) only does accidental force transfer during TBM operation , long term cases will be generally much lower.


                'Determine contact area

                Dim RCSOLVER As New MOD_RCsolver_Calculations.RCsolver
                Dim fcd As Double = RCSOLVER.Return_Fcd(fck, C.gConc, C.acc, C.kt)

                MyXML.Add_SimpleEqual("f", "cd", Math.Round(fcd, MyI.RoundF), MyI.UnitFy & " design concrete strength")
                'Calculate contact stress resistance
                'AASHTO SECTION 5.8.4

                Dim T As Double = o.T
                Dim J1 As SegmentalJoint = SegmentalJoint.ReturnFromTag(TunnelData.JOINTS, o.TAG_JOINT_LEFT)


                If J1 IsNot Nothing Then

                    Dim tIN As Double = J1.ReturnInternalOffset
                    Dim tOUT As Double = J1.ReturnOuterOffset

                    ' Only the left joint's offsets reduce the contact thickness: T = 0.3 with
                    ' offsets of 0.02 each gives 0.26.
                    T -= J1.ReturnInternalOffset
                    T -= J1.ReturnOuterOffset

                    MyXML.Add_ThreeParameterMerge("t", "joint.contact",
                                                      "T", "panel",
                                                      "", "-", "joint", "in", "", "", "-", "joint", "out", "", "", Math.Round(T, MyI.RoundDX),
                                                      Math.Round(o.T, MyI.RoundDX),
                                                      Math.Round(tIN, MyI.RoundDX),
                                                      Math.Round(tOUT, MyI.RoundDX), " ")

                Else
                    MyXML.Add_SimpleEqual("t", "joint.contact", Math.Round(T, MyI.RoundDX), MyI.UnitD & " equal to ring thickness")
                End If

                'get TBM effective ressistance for width of contact t
                Dim bEFF As Double = Math.Min(T, TBM.EffectiveRamShoeHeight)

                MyXML.Add_TwoParameterMinComma("b", "effective",
                                               "t", "joint.contact",
                                               "TBM", "RamShoeEffHeight", Math.Round(bEFF, MyI.RoundDX),
                                               MyI.UnitD)


                ' With bEFF = 0.2 and a ram-shoe width of 0.8, the contact area is 0.16.
                Dim CONTACTAREA As Double = bEFF * TBM.EffectiveRamShoeWidth

                MyXML.Add_SimpleEqual("TBM", "RamShoeEffWidth",
                                               Math.Round(TBM.EffectiveRamShoeWidth, MyI.RoundDX),
                                               MyI.UnitD)


                MyXML.Add_TwoParameterMultiply("Effective ram contact area A", "co",
                                           "b", "effective",
                                           "TBM", "RamShoeEffWidth", Math.Round(CONTACTAREA, MyI.RoundA),
                                               MyI.UnitA)


                'Contact area and D* x Ring width design compressive cylinder resistance factor

                Dim alphaCC As Double = C.Fc_Plain
                ' The distribution length is the tunnel circumference shared among the pads: D =
                ' 6, 16 pads and ConvLD = 1 give about 1.178.
                Dim A_4Dx1 As Double = TBM.TBMdiameter * Math.PI * MyI.ConvLD / TBM.NumberOfPads

                MyXML.Add_FractionSimple("Distribution length L", "dist", "", GREEK_PI & " D", "tunnel", "", "", "TBM", "No.pads", "", "", Math.Round(A_4Dx1, MyI.RoundDX),
                                         MyI.UnitD)

                ' The distribution area uses the full panel thickness: 0.3 × 1.178 ≈ 0.353.
                Dim AEFF As Double = o.T * A_4Dx1

                MyXML.Add_TwoParameterMultiply("Effective distribution area A", "c1",
                                           "T", "ring",
                                           "L", "dist", Math.Round(AEFF, MyI.RoundA),
                                           MyI.UnitA)

                ' Every branch replaces the initial alphaCC: 0.67 for AASHTO LRFD 2004 and 0.6 for
                ' all other codes.
                Select Case C.GeneralType
                    Case = ECONCRETECODE.AASHTO_LRFD_2004
                        alphaCC = 0.67
                    Case = ECONCRETECODE.CN_3600, ECONCRETECODE.ACI_318, ECONCRETECODE.ACI_318_2019
                        alphaCC = 0.6
                    Case Else
                        alphaCC = 0.6
                End Select

                ' fcd is reduced in place, so the bearing force and the cap below both use the
                ' reduced value; fcd = 20 becomes 13.4 for AASHTO.
                fcd *= alphaCC

                MyXML.Add_SimpleEqual(GREEK_PHI, "c.axial", Math.Round(alphaCC, 3), " used to further reduce concrete strength")

                MyXML.Add_TwoParameterMultiply("f", "cd1",
                                           GREEK_PHI, "c.axial",
                                           "f", "cd", Math.Round(fcd, MyI.RoundF),
                                           MyI.UnitFy)

                MyXML.Add_FractionSimple("rat", "a",
                                           "", "A", "co", "",
                                           "", "A", "c1", "",
                                           "0.5", Math.Round(Math.Sqrt(AEFF / CONTACTAREA), 3),
                                           " ")

                'Calculate capacity
                Dim Fbearing As Double = CONTACTAREA * fcd * Math.Sqrt(AEFF / CONTACTAREA) * MyI.ConvFY

                ' Fbearing = A fcd sqrt(AEFF/A) scaled by ConvFY; in the example sqrt(0.353/0.16)
                ' ≈ 1.486. The caps below are 2 A fcd or 0.9 A fcd, so the cap governs once the
                ' square-root factor exceeds 2 or 0.9.
                MyXML.Add_ThreeParameterMultiply("F", "rdu",
                                                 "A", "co",
                                                 "f", "cd1",
                                                 "rat", "a", Math.Round(Fbearing, MyI.RoundF),
                                                 MyI.UnitF)


                Dim Fmax As Double
                Select Case C.GeneralType
                    Case = ECONCRETECODE.AASHTO_LRFD_2004
                        Fmax = 2.0 * fcd * CONTACTAREA * MyI.ConvFY
                        MyXML.Add_TwoParameterMultiply("F", "rmax",
                                                       "2 f", "cd1",
                                                       "A", "co", Math.Round(Fmax, MyI.RoundF),
                                                       MyI.UnitF & " per IS456")

                    Case = ECONCRETECODE.CN_3600, ECONCRETECODE.ACI_318, ECONCRETECODE.ACI_318_2019
                        Fmax = 2.0 * fcd * CONTACTAREA * MyI.ConvFY
                        MyXML.Add_TwoParameterMultiply("F", "rmax",
                                                       "2 f", "cd1",
                                                       "A", "co", Math.Round(Fmax, MyI.RoundF),
                                                       MyI.UnitF & " per code")

                    Case Else
                        Fmax = 0.9 * fcd * CONTACTAREA * MyI.ConvFY
                        MyXML.Add_TwoParameterMultiply("F", "rmax",
                                                       "0.9 f", "cd1",
                                                       "A", "co", Math.Round(Fmax, MyI.RoundF),
                                                       MyI.UnitF & " ")

                End Select

                ' The smaller of bearing force and cap is the resistance returned.
                Dim Fresistance As Double = Math.Min(Fbearing, Fmax)
                MyXML.Add_TwoParameterMinComma("F", "r.crit",
                                               "F", "rdu",
                                               "F", "rmax", Math.Round(Fresistance, MyI.RoundF),
                                               MyI.UnitF)

                'calculate max contact stess and compare to fcd stresses

                Dim IRAMshoe As Double = RectIxx(TBM.EffectiveRamShoeWidth, o.T)
                MyXML.Add_SimpleEqual("I", "xx.ramshoe", Math.Round(IRAMshoe, MyI.RoundIX), MyI.UnitI & " using panel thickness and ram shoe width")

                MyXML.Add_SimpleEqual("F", "pd", Math.Round(TBM.ForcePerPadShoe, MyI.RoundF), MyI.UnitF)
                MyXML.Add_SimpleEqual("ecc", "tbm", Math.Round(TBM.EccentricityMaxSegmentAndRamShoeContactArea, MyI.RoundDX), MyI.UnitD & " Max eccentricity for segment and ram shoe")

                ' Peak stress is the uniform part plus the bending part from the pad force at its
                ' maximum eccentricity over half the panel thickness: with F = 1000, A = 0.16, e =
                ' 0.05, T = 0.3 and I = 0.0018 it is 6250 + 1000 × 0.05 × 0.15 / 0.0018 ≈ 10417,
                ' before division by ConvFY.
                sigma_c_fyUnits = TBM.ForcePerPadShoe / CONTACTAREA + TBM.ForcePerPadShoe * TBM.EccentricityMaxSegmentAndRamShoeContactArea * (0.5 * o.T) / IRAMshoe
                sigma_c_fyUnits = sigma_c_fyUnits * (1 / MyI.ConvFY)

                MyXML.Add_SimpleEqual(GREEK_Sigma, "c.max", "F.pd/Aco + F.pd * ecc * 0.5 T/Ixx.ramshoe = " & Math.Round(sigma_c_fyUnits, MyI.RoundF + 1), MyI.UnitF & " max contact stress")

                Return Fresistance

            End Function
            ''' <summary>
            ''' Vertical bursting force 0.25 F LF (1 - bEFF/T), where bEFF is the ram-shoe height
            ''' limited to the panel thickness less the left joint's offsets. T = 0.3, bEFF = 0.2, F
            ''' = 1000 and LF = 1.5 give 0.25 × 1500 × (1/3) = 125; bEFF equal to T gives no
            ''' bursting force.
            ''' </summary>
            Public Shared Function BurstingForceVertical(ByRef o As SegmentalLining, ByRef TunnelData As TunnelSegmentSectionHolder, ByRef TBM As TBMprofile, ByRef MyXML As MyXML_Result, ByRef LF As Double, ByRef MyI As ProjectInformation) As Double


                Dim b As Double = o.T

                'The total available face of the ring top and bottom (up  down)
                Dim J1 As SegmentalJoint = SegmentalJoint.ReturnFromTag(TunnelData.JOINTS, o.TAG_JOINT_LEFT)
                If J1 IsNot Nothing Then
                    b += -J1.ReturnInternalOffset
                    b += -J1.ReturnOuterOffset
                End If

                Dim bEFF As Double = Math.Min(b, TBM.EffectiveRamShoeHeight)
                Dim dy As Double = o.T
                Dim FBURSTv As Double = 0.25 * TBM.ForcePerPadShoe * LF * (1 - bEFF / dy)

                MyXML.Add_SimpleEqual("LF", "burst", Math.Round(LF, 3), " load factor for bursting")
                MyXML.Add_SimpleEqual("F", "bursting.v", "0.25 F.perPadShoe LF.burst (1 - b.effective/T.ring) = " & Math.Round(FBURSTv, MyI.RoundF),
                                      MyI.UnitF & " vertical bursting force ")

                Return FBURSTv

            End Function
            ''' <summary>
            ''' Circumferential bursting force 0.25 F LF (1 - b/W), with b the ram shoe's outside
            ''' width and W the panel width. b = 0.9, W = 1.5, F = 1000 and LF = 1.5 give 0.25 ×
            ''' 1500 × 0.4 = 150; a shoe wider than the panel makes the result negative.
            ''' </summary>
            Public Shared Function BurstingForceCircumefencial(ByRef o As SegmentalLining, ByRef TBM As TBMprofile, ByRef MyXML As MyXML_Result, ByRef LF As Double, ByRef MyI As ProjectInformation) As Double

                'based on manual on segmental lining design

                'Bursting stress  = 0.25 FbB where B, bursting distance
                'B = plate diameter or spacing(1- plate diameter /panel thickenss)
                Dim dx As Double = o.T
                Dim bram As Double = TBM.RamShoeOutsideWidth


                MyXML.Add_SimpleEqual("b", "ram.out", Math.Round(bram, MyI.RoundDX), MyI.UnitD & " ram shoe outside width")

                Dim B As Double = o.T
                Dim BB As Double = o.width
                Dim bEFF As Double = TBM.EffectiveRamShoeWidth
                Dim bPL As Double = o.width
                Dim FBURSTcirc As Double = 0.25 * TBM.ForcePerPadShoe * LF * (1.0# - bram / bPL)

                MyXML.Add_SimpleEqual("LF", "burst", Math.Round(LF, 3), " load factor for bursting")
                MyXML.Add_SimpleEqual("F", "bursting.circ", "0.25 F.perPadShoe LF.burst (1 - b.ram.out/Panel.width) = " & Math.Round(FBURSTcirc, MyI.RoundF),
                                      MyI.UnitF & " circumferencial bursting force")


                Return FBURSTcirc

            End Function
            ''' <summary>
            ''' Required bursting steel is force over design yield strength scaled by ConvFY: 150
            ''' over 400 with ConvFY = 1 gives 0.375.
            ''' </summary>
            Public Shared Function ReturnMinBurstingReinforcement(ByRef FBURST As Double, ByRef Fy As Double, ByRef C As ConcreteCode, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result,
                                                                  Optional ByVal fNOTE As String = "burst", Optional ByVal AstNOTE As String = "st.min ") As Double
                'RETURN MIN BURSTING REINFORCEMENT FROM DESIGN BURSTING FORCE AND REBAR strength

                Dim RCSOLVER As New MOD_RCsolver_Calculations.RCsolver
                Dim fyd As Double = RCSOLVER.Return_Fyd_base(C, Fy, C.gSteel, MyI)

                Dim AstBURSTING As Double = FBURST / (fyd * MyI.ConvFY)


                MyXML.Add_FractionSimple("A", AstNOTE, "", "F", fNOTE, "", "",
                                         "f", "yd", "", "", Math.Round(AstBURSTING, MyI.RoundA), MyI.UnitA)

                Return AstBURSTING

            End Function
            Public Shared Function ReturnJointClosure(ByRef fck As Double, ByRef tDX As Double, ByRef MyI As ProjectInformation, ByRef CC As ConcreteCode, ByRef M As Double, ByRef P As Double) As Double
                'calculate joint closure from Ned and bending moment 

                Dim RCSOLVER As New MOD_RCsolver_Calculations.RCsolver

            End Function
            ''' <summary>
            ''' Returns a wedge shear resistance stress for the segment edge from the RC solver's
            ''' punching shear routine. The section area is set to H × Bf, the reinforcement ratio
            ''' is the smaller of the first bottom-layer and first top-layer ratios (bar area times
            ''' bar count over area), and the applied stress is Ned over that area.
            ''' </summary>
            Public Shared Function HoopForceShearWedgeResistance(ByRef Ned As Double, ByRef eDX As Double, ByRef tpan As SegmentalLining, ByRef sec As reinforcedConcreteLining, ByRef CC As ConcreteCode, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef P3 As Project3D_Deep, ByRef SubNote As String) As Double
                'CALCULATE HOOP FORCE SHEARING STRENGTH FROM eccenetricity of joint DX

                'set eccentricity delta
                Dim RCSOLVER As New MOD_RCsolver_Calculations.RCsolver
                Dim t As Double = sec.Wc
                Dim dx1 As Double = t / 2 - eDX
                Dim Bpanel As Double = tpan.width

                'get DESIGN SECTION TO DETERMINE a, bw and bwe reinforcement ratios
                Dim TEMPsection As New MOD_ConcreteSections.ConcreteSection(0)
                TEMPsection = sec.getconcreteSection
                Dim ci As Integer = CC.Index
                TEMPsection.SetFcFy(P3.Concrete, P3.RebarSteel)
                TEMPsection.Pass_Fcd_Fyd(MOD_Concrete.ConcreteCodes(ci))
                ' The area is set before the ratios and the applied stress so both use H × Bf.
                TEMPsection.A = TEMPsection.H * TEMPsection.Bf

                Dim MyF As New MOD_Loads.BeamLoad

                'FORCES PER SEGMENT
                MyF.P = Ned * TEMPsection.Bf / Bpanel

                Dim VRES As Double = 0.0#

                'REBAR SHEAR RESISTANCE is a reinforcement judt reinforcement interaction
                Dim ROfy As Double = TEMPsection.RSbot(0).R.Ast * TEMPsection.RSbot(0).N / TEMPsection.A
                Dim RoZ As Double = TEMPsection.RStop(0).R.Ast * TEMPsection.RStop(0).N / TEMPsection.A

                ' The smaller ratio is passed for both directions.
                Dim rf As Double = Math.Min(ROfy, RoZ)
                Dim q As Double = 1
                'CALCULATE APPLIED BURSTING STRESS
                Dim shearSTRESS As Double = Ned / TEMPsection.A

                ' Ned over the area is passed as the applied stress with q = 1; the solver's
                ' result is returned as the resistance.
                VRES = RCSOLVER.PunchingShearStressStrength(TEMPsection.Fc, MyXML, MyI, TEMPsection.Fy, TEMPsection.H, rf, rf, False, CC, shearSTRESS, q)


                MyXML.Add_SimpleEqual("R", SubNote, Math.Round(VRES, MyI.RoundF + 1), MyI.UnitFy)

                Return VRES


            End Function
            ''' <summary>
            ''' Returns the edge shear stress from an eccentric joint reaction: Ned spread over
            ''' twice the shear length times the panel width, divided by ConvFY. The shear length is
            ''' half the ring thickness less the eccentricity, doubled for ACI. With t = 0.3, e =
            ''' 0.05, Ned = 300 and width 1.5, L = 0.1 gives 1000 and the ACI length 0.2 gives 500,
            ''' before conversion. An eccentricity of t/2 or more makes L zero or negative, so the
            ''' stress becomes infinite or negative.
            ''' </summary>
            Public Shared Function EdgeShearStress(ByRef Ned As Double, ByRef eDX As Double, ByRef tpan As SegmentalLining, ByRef sec As reinforcedConcreteLining, ByRef MyI As ProjectInformation,
                                                   ByRef MyXML As MyXML_Result, ByRef UseACI As Boolean) As Double

                MyXML.Add_SimpleText("Calculate edge shear stress due to eccentric reaction:")
                MyXML.Add_SimpleEqual("Factored normal force N", "ed", Math.Round(Ned, MyI.RoundF + 1), MyI.UnitF)
                MyXML.Add_SimpleEqual("Eccentricity e", "dx", Math.Round(eDX, MyI.RoundDX + 1), MyI.UnitD)

                Dim T As Double = sec.Wc
                MyXML.Add_SimpleEqual("t", "ring", Math.Round(T, MyI.RoundDX), MyI.UnitD)


                Dim dxBURSTING As Double = T / 2 - eDX
                If UseACI Then

                    dxBURSTING = 2.0# * dxBURSTING
                    MyXML.Add_TwoParameterSubtract("L", "sb", "t", "ring",
                                                   "2 e", "dx", Math.Round(dxBURSTING, MyI.RoundDX),
                                                   MyI.UnitD & ", ACI using punching angle of 30 deg from vertical")
                Else
                    MyXML.Add_TwoParameterSubtract("L", "sb", "0.5 t", "ring",
                                                   "e", "dx", Math.Round(dxBURSTING, MyI.RoundDX),
                                                   MyI.UnitD & " for EC and other codes 45 deg shearing angle")

                End If

                Dim thickness As Double = tpan.width

                Dim RRAT As Double = (Ned / (2.0# * dxBURSTING * thickness))
                ' The report shows the value before division by ConvFY; the returned value is
                ' after it.
                Dim RAT As Double = (RRAT / MyI.ConvFY)

                MyXML.Add_FractionOneByTwo("t", "edge", "N", "ed", "", "2 L",
                                           "sb", "", "Panel", "width", "", Math.Round(RRAT, MyI.RoundF + 1), MyI.UnitFy)

                Return RAT

            End Function
            ''' <summary>
            ''' Returns the friction torsion safety factor: segment friction force (friction
            ''' coefficient × maximum pad thrust) times the excavation radius, over the breakthrough
            ''' torque; the resisting torque is also returned through MTmax. Coefficient 0.5, thrust
            ''' 40000 and diameter 6.5 give 20000 × 3.25 = 65000, and over a torque of 30000 the
            ''' factor is about 2.17.
            ''' </summary>
            Public Shared Function FS_TBM_Torsion(ByRef TBM As TBMprofile, ByRef MyI As ProjectInformation, ByRef MTmax As Double, ByRef MyXML As MyXML_Result) As Double
                'GET SAFETY FACTOR FOR Torsion exerted by TBM tail shield turning - MUST ALWAYS BE MORE THAN  1.5 for upper bound of TBM
                'NOMINAL AND MAX API REAMER TORQUE IS 0.45 - 0.47 of cutting wheel radius

                Dim DIAMETER As Double = TBM.ExcavationDiameter
                Dim R As Double = DIAMETER / 2

                Dim TMAXnom As Double = TBM.NominalTorque
                Dim TMAXbu As Double = TBM.BreaktrhoughTorque

                Dim rFR As Double = TBM.MaxPadThrust
                Dim N As Double = TBM.mFriction * rFR

                MTmax = N * R
                MyXML.Add_SimpleText("Examine TBM Torsion safety factor:")
                MyXML.Add_SimpleEqual("TBM", "maxPadThrust", Math.Round(TBM.MaxPadThrust, MyI.RoundF),
                                      MyI.UnitF)
                MyXML.Add_SimpleEqual("TBM", "Breakthrough torque", Math.Round(TBM.BreaktrhoughTorque, MyI.RoundM),
                                      MyI.UnitM)

                MyXML.Add_SimpleEqual("r", "exc", Math.Round(R, 3),
                                      MyI.UnitL & " TBM excavation radius, different from tunnel")

                MyXML.Add_TwoParameterMultiply("Max. segment friction t", "fr.max",
                                               "m", "friction",
                                               "TBM", "maxPadThrust", Math.Round(N, MyI.RoundF),
                                               MyI.UnitF)


                MyXML.Add_TwoParameterMultiply("Max. segment friction t", "fr.max",
                                               "m", "friction",
                                               "TBM", "maxPadThrust", Math.Round(N, MyI.RoundF),
                                               MyI.UnitF)

                MyXML.Add_TwoParameterMultiply("Max available torsion resistance M", "T.max",
                                               "t", "fr.max",
                                               "r", "exc", Math.Round(MTmax, MyI.RoundM),
                                               MyI.UnitM)

                Dim FS As Double = MTmax / TMAXbu

                MyXML.Add_FractionSimple("FS", "TBM.torsion", "", "M", "T.max", "", "",
                                         "TBM", "Breakthrough torque", "", "", Math.Round(FS, 3), "")

                Return FS

            End Function
            ''' <summary>
            ''' Returns the concrete-shear torsion safety factor for a ring whose concrete is
            ''' reduced for installation. A copy of the section's concrete with Fc and cube strength
            ''' scaled down is appended to P3.Concrete, the section is pointed at it and its shear
            ''' capacity found. That capacity per unit area times the ring annulus area gives a ring
            ''' shear force, and the force times the radius to mid-thickness gives the resisting
            ''' torque, returned through MTmaxVc and divided by the breakthrough torque.
            ''' </summary>
            Public Shared Function FS_TBM_TorsionConcreteVc(ByRef sec As reinforcedConcreteLining, ByRef TBM As TBMprofile, ByRef MTmaxVc As Double,
                                                            ByRef P3 As Project3D_Deep, ByRef C As ConcreteCode, ByRef rEXT As Double, ByRef MyXML As MyXML_Result) As Double


                MyXML.Add_SimpleText("Examine concrete torsion resistance to TBM rotation during installation:")

                Dim CONCsec As MOD_ConcreteSections.ConcreteSection
                CONCsec = sec.getconcreteSection


                'set torsion resistance for concrete segments reduced at installation

                Dim indexCONCRETE As Integer = P3.Concrete.GetUpperBound(0)
                ' The extra material is appended to the shared P3.Concrete array and removed again
                ' near the end; if a call in between throws, the array keeps the extra entry.
                ReDim Preserve P3.Concrete(indexCONCRETE + 1)

                Copy_Material(P3.Concrete(CONCsec.ConcMatIndex), P3.Concrete(indexCONCRETE + 1))


                MyXML.Add_SimpleEqual("Concrete adjustment factor for TBM install " & GREEK_ALPHA, "c.tbm",
                                      Math.Round(P3.TunnelData.ReduceConcreteForTBMinstallCheck, 3),
                                      " before concrete fully cures.")

                ' The reduction factor is held at 0.01 or more: 0.5 turns Fc = 40 into 20, while a
                ' zero or negative factor gives 0.4.
                P3.Concrete(indexCONCRETE + 1).Fc *= Math.Max(P3.TunnelData.ReduceConcreteForTBMinstallCheck, 0.01)
                P3.Concrete(indexCONCRETE + 1).fckcube *= Math.Max(P3.TunnelData.ReduceConcreteForTBMinstallCheck, 0.01)

                'USE NEW CONCRETE MATERIAL
                MyXML.Add_TwoParameterMultiply("f", "c", GREEK_ALPHA, "c.tbm",
                                               "f", "c.28", Math.Round(P3.Concrete(indexCONCRETE + 1).Fc, P3.GeneralInfo.RoundF),
                                               P3.GeneralInfo.UnitFy)

                CONCsec.ConcMatIndex = indexCONCRETE + 1
                CONCsec.SetFcFy(P3.Concrete, P3.RebarSteel)
                CONCsec.Pass_Fcd_Fyd(C)


                Dim RCSOLVER As New MOD_RCsolver_Calculations.RCsolver
                Dim myF As New MOD_Loads.BeamLoad

                Dim bDUM As Boolean
                Dim DUM1 As Double
                Dim DUM2 As Double

                'Concrete section shear capacity assessment
                Dim Vc As Double = RCSOLVER.ConcreteSection_ShearCapacity(CONCsec, C, MyXML, myF, False, bDUM, DUM1, DUM2, P3.GeneralInfo, False, 0.65, 0.0#, 0.0#)
                MyXML.Add_SimpleEqual("V", "c", Math.Round(Vc, P3.GeneralInfo.RoundF), P3.GeneralInfo.UnitF & " total concrete resistance on section")

                ' The section's shear force becomes an average stress over B × H, both scaled by
                ' ConvDX.
                Vc *= 1 / (CONCsec.Bf * P3.GeneralInfo.ConvDX * CONCsec.H * P3.GeneralInfo.ConvDX)
                MyXML.Add_FractionOneByTwo("v", "c", "V", "c", "", "B",
                                           "", "", "H", "", "", Math.Round(Vc, P3.GeneralInfo.RoundF + 2),
                                           P3.GeneralInfo.UnitS)

                Dim pi2r As Double = PipeA(2 * rEXT, CONCsec.H * P3.GeneralInfo.ConvDX, 12) / (2 * Math.PI * rEXT * CONCsec.H * P3.GeneralInfo.ConvDX)
                'Get modifier for calculation of ouitside face average

                MyXML.Add_FractionOneByTwo("m", "1", GREEK_PI & "(Rext^2 - (Rext- t)^2)", "", "", "2 " & GREEK_PI & "r", "ext", "",
                                           "t", "", "", Math.Round(pi2r, 3), " area adjustment factor")

                ' Multiplying by 2π r t and then by pi2r cancels to vc times the PipeA area, so
                ' pi2r only records the ratio of that area to the thin-shell value.
                Dim RingVc As Double = Vc * (2 * Math.PI * rEXT * CONCsec.H * P3.GeneralInfo.ConvDX) * pi2r

                MyXML.Add_ThreeParameterMultiply("R", "ring.vc",
                                                 "2 t " & GREEK_PI & " r", "ext",
                                                 "m", "1",
                                                 "v", "c", Math.Round(RingVc, P3.GeneralInfo.RoundF),
                                                 P3.GeneralInfo.UnitF & " total ring concrete shear resistance")

                ' The lever arm is the external radius less half the thickness, the ring's
                ' mid-thickness radius.
                MTmaxVc = RingVc * (rEXT - CONCsec.H * P3.GeneralInfo.ConvDX / 2.0#)

                MyXML.Add_ThreeParameterMerge("MT", "max.ring.vc",
                                               "R", "ring.vc", "", "", "(", "r", "ext", "", "-", "t", "", "", ")",
                                               Math.Round(MTmaxVc, P3.GeneralInfo.RoundM),
                                               P3.GeneralInfo.UnitM & " available torsion concrete resistance")

                Dim mTBMtorsion As Double = TBM.BreaktrhoughTorque

                MyXML.Add_SimpleEqual("TBM", "breakThroughTorque", Math.Round(mTBMtorsion, P3.GeneralInfo.RoundM),
                                               P3.GeneralInfo.UnitM)

                'manually revert back to original concrete model
                ReDim Preserve P3.Concrete(indexCONCRETE)


                Dim FS As Double = MTmaxVc / mTBMtorsion

                MyXML.Add_FractionSimple("FS", "TBM.torsion.ConcreteShear", "", "MT", "max.ring.vc", "", "",
                                         "TBM", "breakThroughTorque", "", "", Math.Round(FS, 3), " ")

                Return FS

            End Function
            ''' <summary>
            ''' Fills crack widths for every node and active stage whose extreme moments are not
            ''' both zero, from that node's Mi and Ni with a factor of 1. Stages with EQ_Use set
            ''' pass False instead of True to the crack width routine. crackEXT keeps the largest
            ''' width where Mi is negative and crackINT where it is zero or positive; a node whose
            ''' calculation throws keeps its previous width and does not change either envelope.
            ''' </summary>
            Public Shared Sub CalculateCrackWidthsForTunnelInstance(ByRef sec As reinforcedConcreteLining, ByRef r As TunnelSegmentResults, ByRef DS As DesignSection, ByRef t As TunnelInstance, ByRef P3 As Project3D_Deep)

                'Calculate for each section the crack width

                'concrete crack width
                Dim RCSOLVER As New MOD_RCsolver_Calculations.RCsolver
                Dim CONCsec As MOD_ConcreteSections.ConcreteSection = sec.getconcreteSection

                CONCsec.SetFcFy(P3.Concrete, P3.RebarSteel)
                CONCsec.Pass_Fcd_Fyd(MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex))

                ' The stage bound includes GetNumberOfStages itself.
                For i As Integer = 0 To DS.GetNumberOfStages

                    If t.IsActive(i) Then

                        Dim FS As Double = 1.0#
                        Dim bc As Boolean = True
                        If DS.Staging(0).S(i).EQ_Use = True Then bc = False

                        'check if not an eq case
                        If (r.Mmax(i) <> 0.0) Or (r.Mmin(i) <> 0.0) Then

                            For ii As Integer = 0 To r.Mi.GetUpperBound(0)

                                Dim mMax As Double = r.Mi(ii, i)
                                Dim NS As Double = r.Ni(ii, i)

                                Try

                                    r.crackWidth(ii, i) = RCSOLVER.RectSectionSimpleCrackWidth(MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), CONCsec,
                                                                                   P3.Concrete(CONCsec.ConcMatIndex), P3.RebarSteel(CONCsec.RebarMatIndex),
                                                                                          DS.ProjectInfo, NS, mMax, bc, FS)

                                    If r.Mi(ii, i) < 0.0# Then
                                        r.crackEXT(i) = Math.Max(r.crackWidth(ii, i), r.crackEXT(i))
                                    Else
                                        r.crackINT(i) = Math.Max(r.crackWidth(ii, i), r.crackINT(i))
                                    End If

                                Catch ex As Exception

                                    ii = ii

                                End Try

                            Next

                        End If

                    End If

                Next

            End Sub
            ''' <summary>
            ''' Rebuilds gasket results, one entry per gasket offset of the tunnel instance. For
            ''' each, the gasket force at the assumed gap and offset comes from the gasket's gap
            ''' diagrams; bolt tension, bolt shear, relaxed force, gap at that force and allowable
            ''' water pressure follow, then seal burst shear for the first segment's joints, and
            ''' finally a bolt strength check when the ring has a bolt.
            ''' </summary>
            Public Shared Sub CalculateGasketResultsForTunnelInstance(ByRef sec As reinforcedConcreteLining, ByRef r As SegmentalJointResultHolder, ByRef T As TunnelInstance, ByRef P3 As Project3D_Deep)

                'for each ring joint
                'note gasket relaxation after curing see Table 11 for DIW vs K-filler curing (setting) time (www.dywidagsystems.eu)
                'Gasket thickness should be 5-6 mm
                'bond the gasket or install without bonding as 20% allowable relatxation
                'uniform bending moment = M - M1 (eccentricity)

                Dim myResults As TunnelGasketResults

                'load all applied offsets
                r.GasketResults.Clear()

                ' Results were cleared first, so an instance with no offsets ends with an empty
                ' list.
                If T.GasketOffsets.Count = 0 Then Return

                Dim TRING As TunnelRingTemplate = TunnelRingTemplate.ReturnFromTag(P3.TunnelData.RINGTEMPLATES, r.RingTemplate)
                Dim GASKET As TunnelGasket = TunnelGasket.ReturnFromTag(P3.TunnelData.GASKETS, TRING.GASKET_TAG)
                ' Without a matching gasket the cleared list stays empty.
                If GASKET Is Nothing Then Exit Sub

                For Each off As Double In T.GasketOffsets

                    myResults = New TunnelGasketResults
                    myResults.offset = off

                    myResults.relaxPercent = T.GasketRelaxationPercent
                    ' The instance's own SLS gap wins when positive; otherwise the template's
                    ' maximum gasket deformation is used.
                    If T.GasketMaxDXSLS > 0 Then
                        myResults.gap = T.GasketMaxDXSLS
                    Else
                        myResults.gap = TRING.MaxGasketDeformation
                    End If

                    r.GasketResults.Add(myResults)

                Next

                'consider gasket margin
                r.MyXML.Add_SimpleText("Examine gasket performance and related calculations:")
                r.MyXML.Add_SimpleText("Gasket is: " & GASKET.Name & " by " & GASKET.Manufacturer)

                Dim CONCsec As MOD_ConcreteSections.ConcreteSection = sec.getconcreteSection
                ' Radius to mid-thickness: half the diameter less half the section height, scaled
                ' with the ConvDX of MOD_3D_Project.Project3D rather than of P3. D = 6 and a
                ' scaled height of 0.3 give 2.85.
                Dim rEXT As Double = (TRING.D / 2) - (CONCsec.H * MOD_3D_Project.Project3D.GeneralInfo.ConvDX / 2)

                'default r  = (tunnel D/2 - t/2)
                r.MyXML.Add_TwoParameterSubtract("Tunnel radius at middle r", "m",
                                                 "0.5 D", "ext",
                                                 "0.5 t", "ring", Math.Round(rEXT, 3),
                                                 P3.GeneralInfo.UnitL)

                Dim nBOLTS As Integer = TRING.NoBolts

                r.MyXML.Add_SimpleEqual("N", "bolts", nBOLTS, " number of bolts")

                ' Ring weight is the annulus area from PipeA times ring length times the
                ' concrete's unit weight g.
                Dim wLINING As Double = PipeA(0.5 * TRING.D, CONCsec.H * MOD_3D_Project.Project3D.GeneralInfo.ConvDX, 8)
                wLINING = (wLINING * TRING.Length)
                wLINING = (wLINING * P3.Concrete(CONCsec.ConcMatIndex).g)

                r.MyXML.Add_SimpleEqual("Ring weight W", "sr", Math.Round(wLINING, P3.GeneralInfo.RoundF), P3.GeneralInfo.UnitF)

                Dim PAN As SegmentalLining = SegmentalLining.ReturnFromTag(P3.TunnelData.PANELS, TRING.SEGS(0).SectionTag)
                ' If the tag lookup fails, the first segment's SectionIndex is used as a direct
                ' index into PANELS when in range; otherwise PAN stays Nothing and the burst
                ' checks are skipped.
                If PAN Is Nothing Then
                    If TRING.SEGS(0).SectionIndex <= P3.TunnelData.PANELS.Count - 1 Then
                        PAN = P3.TunnelData.PANELS(TRING.SEGS(0).SectionIndex)
                    End If
                End If

                Dim LF As Double = P3.TunnelData.LoadFactorForGasketSealChecks
                ' The concrete code of the first design section is used for every burst check
                ' here.
                Dim CC As ConcreteCode = ConcreteCodes(P3.DesignSections(0).ConcCodeIndex)

                r.MyXML.Add_SimpleEqual("LF", "gasket", Math.Round(LF, 3), "Load factor for gasket seal checks")

                'Loop through all gasket diagrams to verify gasket adequacy
                Dim vDX As ProjectInformation = P3.GeneralInfo

                For Each j As TunnelGasketResults In r.GasketResults

                    ' F0 is the gasket reaction per unit length at this gap and offset,
                    ' interpolated from the gap diagrams.
                    Dim F0 As Double = TunnelGasketGapDiagram.FindYvalueAtX(GASKET.GapDiagrams, j.gap, j.offset)

                    r.MyXML.Add_SimpleEqual("Assumed gasket gap", "gasket", Math.Round(j.gap, vDX.RoundDX + 1), vDX.UnitWL)
                    r.MyXML.Add_SimpleEqual("Assumed gasket offset", "gasket", Math.Round(j.offset, vDX.RoundDX + 1), vDX.UnitWL)

                    'Perform gasket pressure curve analyses

                    'calculate bolting requirements to reach resistance
                    r.MyXML.Add_SimpleEqual("Gasket reaction FL", "gasket", Math.Round(F0, vDX.RoundF + 1), vDX.UnitWL & " interpolated from specified gasket diagram")
                    ' Gasket force around the mid-thickness circumference shared among the bolts:
                    ' F0 = 30, r = 2.85 and 12 bolts give 30 × 17.91 / 12 ≈ 44.8.
                    Dim rRF As Double = F0 * 2.0# * Math.PI * rEXT / nBOLTS

                    r.MyXML.Add_FractionTwoByOne("Hor. Bolt required force F", "bolt.h", "2 " & GREEK_PI & " FL", "gasket",
                                          "", "r", "m", "", "N", "bolts", "", Math.Round(rRF, vDX.RoundF + 1), vDX.UnitF)

                    'require bolting requirements
                    j.BoltTension = rRF / Math.Cos(RAD(TRING.BoltAngleDEG))
                    ' The bolt tension is the horizontal force over the cosine of the bolt angle:
                    ' 44.8 at 30 degrees becomes about 51.7.
                    r.MyXML.Add_FractionSimple("Req. bolt force F", "bolt.tension", "", "F", "bolt.h", "", "", "cos(" & Math.Round(TRING.BoltAngleDEG, 3) & " deg)", "", "", "", Math.Round(j.BoltTension, vDX.RoundF + 1), vDX.UnitF)


                    'required shearing is w = F/n
                    j.BoltShear = wLINING / nBOLTS
                    r.MyXML.Add_FractionSimple("Req. bolt shear F", "bolt.shear", "", "W", "sr", "", "", "N", "bolts", "", "", Math.Round(j.BoltShear, vDX.RoundF + 1), vDX.UnitF)

                    'Force in bolt for offet
                    j.F0 = F0
                    j.LF = LF

                    ' FL is relaxPercent percent of F0: a value of 20 gives 0.2 × F0.
                    Dim FL As Double = j.relaxPercent * F0 / 100.0#
                    r.MyXML.Add_TwoParameterMultiply("Relaxed force F", "relax." & Math.Round(j.relaxPercent, 1), "" & Math.Round(j.relaxPercent, 1) & "%", "", "FL", "gasket",
                                                     Math.Round(FL, vDX.RoundF + 1), vDX.UnitWL)

                    ' The gap at which the gasket still gives FL is read back from the same
                    ' diagrams.
                    j.dxRelax = TunnelGasketGapDiagram.FindXvalueAtY(GASKET.GapDiagrams, FL, j.offset)
                    r.MyXML.Add_SimpleEqual("Gasket " & GREEK_DELTA, "x.gap", Math.Round(j.dxRelax, vDX.RoundDX + 1), vDX.UnitD & " interpolated from specified gasket gap-force diagram")
                    j.Frelax = FL

                    'check pressure tightness
                    j.MaxPressure = TunnelGasketGapDiagram.FindYvalueAtX(GASKET.WaterTightnessDiagrams, j.dxRelax, j.offset)
                    ' The allowable water pressure is read from the water-tightness diagrams at
                    ' that relaxed gap.
                    r.MyXML.Add_SimpleEqual("Gasket max pressure U", "max.gasket", Math.Round(j.MaxPressure, 3), "bar  interpolated from specified gasket watertightness diagram")

                    If PAN IsNot Nothing Then

                        Dim J1 As SegmentalJoint = SegmentalJoint.ReturnFromTag(
                            P3.TunnelData.JOINTS, PAN.TAG_JOINT_LEFT)
                        Dim J2 As SegmentalJoint = SegmentalJoint.ReturnFromTag(
                            P3.TunnelData.JOINTS, PAN.TAG_JOINT_RIGHT)


                        'get burst check

                        If J1 IsNot Nothing Then
                            Dim A1 As TunnelGaksetBurstingResults = CalculateJointSealBurstShear(sec, LF, J1, F0, P3, CC)
                            If A1 IsNot Nothing Then
                                A1.Describe = "Starting joint"
                                j.BurstRes.Add(A1)
                            End If
                        End If

                        If J2 IsNot Nothing Then
                            ' When both ends use the same joint profile, the end-joint check is
                            ' skipped as a repeat.
                            If J1 IsNot Nothing AndAlso J1.TAG = J2.TAG Then Continue For
                            Dim A2 As TunnelGaksetBurstingResults = CalculateJointSealBurstShear(sec, LF, J2, F0, P3, CC)
                            If A2 IsNot Nothing Then
                                A2.Describe = "End joint"
                                j.BurstRes.Add(A2)
                            End If
                        End If

                    End If

                Next

                ' The bolt check needs a bolt with positive area and at least one gasket result.
                If TRING.MyBolt.Ast > 0 And r.GasketResults.Count > 0 Then
                    CalculateBoltResultForGaskets(TRING, P3, SteelCodes(P3.DesignSections(0).SteelCodeIndex), r.GasketResults)
                End If

            End Sub
            ''' <summary>
            ''' Checks shear bursting of the concrete around a gasket groove for joints whose
            ''' External_JointIsInternal flag is set; other joints return Nothing. The gasket force
            ''' Fo gives a bursting force 0.25 Fo (1 - hr/db) and its steel, and a groove pressure
            ''' spread over the groove base hr and its two slanted sides. The force on one side over
            ''' the shear length gives a shear stress, factored by LF and compared with the concrete
            ''' shear strength.
            ''' </summary>
            Public Shared Function CalculateJointSealBurstShear(ByRef sec As reinforcedConcreteLining, ByRef LF As Double, ByRef J As SegmentalJoint, ByRef Fo As Double, ByRef P3 As Project3D_Deep,
                                                                ByRef CC As ConcreteCode) As TunnelGaksetBurstingResults
                '*****************************************************
                'Purpose: calculate joint seal shear bursting

                'This code is general and should be used for ALL gasket checks
                '*****************************************************


                If Not J.External_JointIsInternal Then Return Nothing

                Dim myResults As New TunnelGaksetBurstingResults

                Dim MyI As ProjectInformation = P3.GeneralInfo
                Dim RCSOLVER As New MOD_RCsolver_Calculations.RCsolver

                Dim Fyy As Double = P3.RebarSteel(sec.steelrebarId).Fb
                Dim Fcc As Double = P3.Concrete(sec.concId).Fc
                Dim fcd As Double
                Dim fyd As Double

                CC.ReturnDesignFyFc(Fcc, fcd, Fyy, fyd, False, 6)

                myResults.MyXML.Add_SimpleText("Examine joint seal shear bursting:")

                myResults.MyXML.Add_SimpleEqual("f", "c", Math.Round(Fcc, MyI.RoundF), MyI.UnitFy)
                myResults.MyXML.Add_SimpleEqual("f", "cd", Math.Round(fcd, MyI.RoundF), MyI.UnitFy)
                myResults.MyXML.Add_SimpleEqual("f", "yd", Math.Round(fyd, MyI.RoundF), MyI.UnitFy)

                'conc internal diamater
                Dim hr As Double = J.External_hr
                Dim ht As Double = J.External_hst + J.External_slantOut
                myResults.MyXML.Add_SimpleEqual("b", "1", Math.Round(hr, MyI.RoundDX + 1), " joint external hr")
                myResults.MyXML.Add_TwoParameterAdd("l", "ext", "External", "hst",
                                                    "External", "slant.out",
                                                    Math.Round(ht, MyI.RoundDX + 1), MyI.UnitD)

                ' db = 2 ht + hr: with hr = 10, hst = 5 and slantOut = 3, ht = 8 and db = 26.
                Dim db As Double = (ht * 2 + hr)
                myResults.MyXML.Add_TwoParameterAdd("d", "b", "2 l", "ext", "b", "1", Math.Round(db, MyI.RoundDX + 1), MyI.UnitD)


                Dim tEXT As Double = J.External_t

                ' Continuing the example, Fo = 30 gives 0.25 × 30 × (1 - 10/26) ≈ 4.62, and LF =
                ' 1.5 makes it about 6.92.
                Dim BURSTFORCE As Double = 0.25 * Fo * (1 - hr / db)
                myResults.MyXML.Add_TwoParameterMultiply("Bursting force z", "b", "0.25 FL", "gasket", "(1 - b1/db)", "", Math.Round(BURSTFORCE, MyI.RoundF + 1), MyI.UnitWL)

                'Bursting actio is multiplied by LF
                Dim BURSTFORCEULS As Double = LF * BURSTFORCE

                myResults.MyXML.Add_TwoParameterMultiply("Factored bursting force z", "bu", "LF", "gasket", "z", "b", Math.Round(BURSTFORCEULS, MyI.RoundF + 1), MyI.UnitWL)

                Dim AsReq As Double = BURSTFORCEULS / (fyd * P3.GeneralInfo.ConvFY)

                myResults.MyXML.Add_FractionSimple("Min. required steel for bursting A", "s.req.b", "", "z", "bu", "", "", "f", "yd", "", "", Math.Round(AsReq, MyI.RoundA + 1), MyI.UnitA & " per " & MyI.UnitL)

                'get lenght of face measured ta centerline of groove

                Dim SLANT1 As Double = Math.Sqrt(J.External_slantOut ^ 2 + J.External_t ^ 2) * P3.GeneralInfo.ConvDX

                myResults.MyXML.Add_TwoParameterMergeExternalPower("L", "gr", "(External", "slant.out", "2", "+", "", "External", "t", "2", ")", "0.5", Math.Round(MyI.ConvLD * SLANT1, MyI.RoundDX + 1), MyI.UnitD)

                'get groove pressure to define torque required to shear groove from perimeter and depth

                hr = hr * P3.GeneralInfo.ConvDX
                ' hr is scaled by ConvDX only after it was used unscaled in db and the bursting
                ' force, so the groove pressure uses the scaled base and the scaled side length
                ' SLANT1.
                Dim GroovePressure As Double = Fo / (hr + 2 * SLANT1)

                myResults.MyXML.Add_FractionOneByTwo("Groove pressure p", "groove", "FL", "gasket", "", "b", "1", "", "2 L", "gr", "", Math.Round(GroovePressure, MyI.RoundF + 1), MyI.UnitS)

                'Get force on groove
                Dim GrooveF As Double = GroovePressure * SLANT1
                myResults.MyXML.Add_TwoParameterMultiply("Groove force F", "groove", "p", "groove", "L", "gr", Math.Round(GrooveF, MyI.RoundF + 1), MyI.UnitWL)

                'get slant angle for shearing
                Dim alpha As Double = 0.0#
                If J.External_slantOut > 0.0# Then

                    ' The shear plane angle is 90 degrees less atan(t / slantOut): t = 4 and
                    ' slantOut = 3 give 90 - 53.13 = 36.87 degrees. A zero slant leaves alpha at 0
                    ' and avoids dividing by zero.
                    alpha = Math.PI * 0.5 - Math.Atan(J.External_t / J.External_slantOut)

                    myResults.MyXML.Add_OneParameterMergeTwoParameterFraction(GREEK_ALPHA, "shearing", "90 deg", "", "-atan", "External", "t", "External", "slant.out", Math.Round(DEG(alpha), 2), "deg")

                Else
                    myResults.MyXML.Add_SimpleEqual(GREEK_ALPHA, "shearing", "0", " horizontal shearing angle")
                End If

                'INITIAL ASSUMPTION FOR Vc SHEARING is b*h/cos(alpha)
                Dim LSHEAR As Double = P3.GeneralInfo.ConvDX * ht / (Math.Cos(alpha))
                ' With alpha = 36.87 degrees, cos is 0.8, so ht = 8 gives a shear length of 10
                ' before ConvDX scaling.
                myResults.MyXML.Add_FractionSimple("shear length L", "shear", "", "L", "ext", "", "", "cos " & GREEK_ALPHA, "1", "", "", Math.Round(LSHEAR * P3.GeneralInfo.ConvLD, P3.GeneralInfo.RoundDX + 1), P3.GeneralInfo.UnitD)

                'Get ave shear stress
                Dim tau As Double = GrooveF / LSHEAR
                Dim tauULS As Double = tau * LF

                'convert back from imperial units
                tau = tau * (1.0# / (P3.GeneralInfo.ConvLD ^ 2))
                tauULS = tauULS * (1.0# / (P3.GeneralInfo.ConvLD ^ 2))

                myResults.MyXML.Add_FractionSimple("Shearing stress " & GREEK_TAU, "sls", "", "F", "groove", "", "", "L", "shear", "", "", Math.Round(tau, P3.GeneralInfo.RoundF + 1), P3.GeneralInfo.UnitF & "/" & P3.GeneralInfo.UnitA)
                myResults.MyXML.Add_TwoParameterMultiply("Factored shearing stress " & GREEK_TAU, "uls", "LF", "gasket", GREEK_TAU, "sls", Math.Round(tauULS, P3.GeneralInfo.RoundF + 1), P3.GeneralInfo.UnitF & "/" & P3.GeneralInfo.UnitA)

                'get concrete strength for vc values
                Dim CONCsec As MOD_ConcreteSections.ConcreteSection = sec.getconcreteSection

                CONCsec.SetFcFy(P3.Concrete, P3.RebarSteel)

                Dim myF As New MOD_Loads.BeamLoad
                Dim XML As New MyXML_Result
                Dim ACImult As Double = 1.0#

                ' ACI codes double the section vc, as the report states, to use a punching shear
                ' strength.
                If CC.IsACI Then ACImult = 2.0#

                Dim vc As Double = ACImult * RCSOLVER.ConcreteSection_vc(CONCsec, CC, XML, myF, False, P3.GeneralInfo, False, 0.65)


                If ACImult <> 1.0# Then
                    XML.Add_TwoParameterMultiply("v", "c", Math.Round(ACImult, 3), "", "v", "c", Math.Round(vc, P3.GeneralInfo.RoundF + 1), P3.GeneralInfo.UnitFy & " using punching shear strength")
                Else
                    XML.Add_SimpleEqual("v", "c", Math.Round(vc, P3.GeneralInfo.RoundF + 1), P3.GeneralInfo.UnitFy)
                End If

                ' A ratio below 1 means the factored stress is below the concrete strength, with
                ' vc brought to the same units by ConvFY.
                Dim RAT As Double = tauULS / (vc * P3.GeneralInfo.ConvFY)

                XML.Add_FractionSimple("rat", "seal.shear.burst", "", GREEK_TAU, "uls", "", "", "v", "c", "", "", Math.Round(RAT, 3), " stress check (below 1 good design)")
                ' The vc working is appended to the result's own report after its other rows.
                myResults.MyXML.MyRow.AddRange(XML.MyRow)

                myResults.AsReq = AsReq
                myResults.zB = BURSTFORCE
                myResults.zBU = BURSTFORCEULS
                myResults.vcShearStrength = vc
                myResults.RAT_vc = RAT
                myResults.shearStressSLS = tau
                myResults.shearStressULS = tauULS
                myResults.GrooveForce = GrooveF
                myResults.GroovePressure = GroovePressure

                Return myResults

            End Function
            ''' <summary>
            ''' Returns the inclined bolt tension holding a hanging panel and, through BoltShear,
            ''' the bolt shear. The bolt count is the panel angle over the bolt spacing angle,
            ''' rounded with Math.Round's to-even rule and at least 1. Half the weight times panel
            ''' width, scaled by ConvDX, is resisted over half the thickness, then divided by the
            ''' cosine of the bolt angle. With 12 bolts and a 67.5 degree panel, round(2.25) = 2;
            ''' weight 50, width 1.5, LF 1.35, t = 0.3 and zero angle give tension 168.75 and shear
            ''' 33.75.
            ''' </summary>
            Public Shared Function CalculateBoltTensionDueToTopPanelHanging(ByRef PAN As SegmentalLining, ByRef TRING As TunnelRingTemplate, ByRef gCONC As Double, ByRef LF As Double, ByRef MyI As ProjectInformation, ByRef BoltShear As Double) As Double
                'calculate effective number of bolts

                Dim EffectiveNoBolt As Integer

                Dim thetaANGLE As Double = 360 / TRING.NoBolts
                EffectiveNoBolt = CInt(Math.Round(PAN.THETA_DEG / thetaANGLE, 0))
                EffectiveNoBolt = Math.Max(EffectiveNoBolt, 1)

                'get load on bolt
                Dim WT As Double = PAN.GetWeight(gCONC, MyI)
                Dim t As Double = PAN.T * MyI.ConvDX
                Dim DX As Double = WT * PAN.width * MyI.ConvDX / 2

                Dim Ft As Double = DX * LF / (EffectiveNoBolt * 0.5 * t)
                BoltShear = WT * LF / EffectiveNoBolt

                'inclined bolt tension
                Ft *= 1 / Math.Cos(RAD(TRING.BoltAngleDEG))

                Return Ft

            End Function
            ''' <summary>
            ''' Computes hanging-bolt forces once per distinct panel section index in the ring, in
            ''' first-seen order, and checks them against the ring's bolt when it has positive area.
            ''' </summary>
            Public Shared Function CalculatePanelRingErectionBoltResults(ByRef sec As reinforcedConcreteLining, ByRef TRING As TunnelRingTemplate, ByRef P3 As Project3D_Deep, ByRef MySteelCode As Steel_Code) As List(Of TunnelTopPanelHangingBoltResults)

                Dim TBOLTRES As New List(Of TunnelTopPanelHangingBoltResults)

                Dim PANID As New List(Of Integer)

                For Each j As SegmentalLiningPositioned In TRING.SEGS
                    ' Repeated segments of one section are checked only once.
                    If Not PANID.Contains(j.SectionIndex) Then PANID.Add(j.SectionIndex)
                Next

                Dim LF As Double = P3.TunnelData.LoadFactorForSegmentalLiningHanging
                Dim GCONC As Double = P3.Concrete(sec.concId).g

                Dim SteelConCalc As New SteelConnectionCalculator
                ' The calculator's DesignCode is 4, or 5 for EC3 steel codes.
                SteelConCalc.DesignCode = 4
                If MySteelCode.IsEC3code Then SteelConCalc.DesignCode = 5

                For Each p As Integer In PANID
                    ' Panels are looked up by SectionIndex, not by section tag.
                    Dim PA As SegmentalLining = P3.TunnelData.PANELS(p)

                    Dim NB As New TunnelTopPanelHangingBoltResults

                    'get bolt tension and shear
                    NB.BoltTension = CalculateBoltTensionDueToTopPanelHanging(PA, TRING, GCONC, LF, P3.GeneralInfo, NB.BoltShear)
                    NB.PanelIndex = p
                    NB.PanelSectionName = P3.TunnelData.PANELS(p).Name

                    Dim XML As New MyXML_Result

                    'VERIFY UNITY RAT FOR BOLTS
                    If TRING.MyBolt.Ast > 0 Then
                        ' The tension and shear passed here already include the hanging load
                        ' factor.
                        NB.StressCheck = SteelConCalc.ReturnCombinedBoltCheck(TRING.MyBolt.Clone, NB.BoltTension, NB.BoltShear, MySteelCode, P3.GeneralInfo, NB.BoltTallow, XML)
                    End If


                    TBOLTRES.Add(NB)

                Next

                Return TBOLTRES

            End Function
            ''' <summary>
            ''' Checks each gasket result's bolt under its SLS tension and shear multiplied by that
            ''' result's own load factor, writing the working into the result's report.
            ''' </summary>
            Public Shared Sub CalculateBoltResultForGaskets(ByRef TRING As TunnelRingTemplate, ByRef P3 As Project3D_Deep, ByRef MySteelCode As Steel_Code, ByRef L As List(Of TunnelGasketResults))

                Dim TBOLTRES As New List(Of TunnelTopPanelHangingBoltResults)

                Dim SteelConCalc As New SteelConnectionCalculator
                SteelConCalc.DesignCode = 4
                ' DesignCode 5 is also chosen for steel code index 34.
                If MySteelCode.IsEC3code Or MySteelCode.Index = 34 Then SteelConCalc.DesignCode = 5

                Dim MyI As ProjectInformation = P3.GeneralInfo

                For Each g As TunnelGasketResults In L

                    Dim LF As Double = g.LF

                    'VERIFY UNITY RAT FOR BOLTS
                    g.MyXML.Add_SimpleEqual("Examine gasket bolt tension and shear with a load factor LF", "bolt", Math.Round(LF, 3), "")
                    g.MyXML.Add_SimpleEqual("F", "bolt.tension.SLS", Math.Round(g.BoltTension, MyI.RoundF + 1), MyI.UnitF)
                    g.MyXML.Add_SimpleEqual("F", "bolt.shear.SLS", Math.Round(g.BoltShear, MyI.RoundF + 1), MyI.UnitF)
                    ' The forces entering the check are the SLS tension and shear times LF.
                    g.BoltStressCheck = SteelConCalc.ReturnCombinedBoltCheck(TRING.MyBolt.Clone, g.BoltTension * LF, g.BoltShear * LF, MySteelCode, P3.GeneralInfo,
                                                                             g.BoltTallow, g.MyXML)
                Next

            End Sub
        End Class
    End Module
End Namespace
