' Locates, measures and draws a 3D strut whose behaviour is selected by GENERALTYPE. Case 0 hangs
' both ends on wales, case 1 projects the far end from the first wale by a length and two angles,
' cases 2 and 3 land one or both ends on another strut found by tag, and case 5 works from its own
' z1/z2. Both end nodes and the waler angles feed the degree-angle, connector and drawing
' routines. SetDrawNodesAndWalerAngles caches that result in PT, THETAWL1 and THETAWL2. Section
' width, height and bearing-plate thickness are converted with ConvDX before being returned.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module MOD_Struts3D

    Partial Public Class Strut3DD






        ''' <summary>
        ''' Starts from copies of NN(N1) and NN(N2), then moves each end that is tied to a wale or
        ''' to another strut, returning the moved nodes and the wale-normal angles in radians
        ''' through the ByRef arguments.
        ''' </summary>
        Public Sub SetStartAndEndNodesAtMemberCenters(ByRef NN1 As NODE, ByRef NN2 As NODE, ByRef NN As List(Of NODE), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment),
                                                      ByRef P3 As Project3D_Deep, Optional ByRef THETA1w As Double = 0, Optional ByRef THETA2w As Double = 0)

            Dim PX1 As New NODE(False)
            Dim PX2 As New NODE(False)
            Dim PXWL1 As New NODE(False)
            Dim PXWL2 As New NODE(False)


            ' Clones keep the shared node list untouched; ends that no branch moves keep their
            ' original coordinates, including Z.
            NN1 = NN(N1).Clone(False)
            NN2 = NN(N2).Clone(False)

            ' Both ends of this type sit on other struts; only X and Y are moved, so Z stays at
            ' the cloned node's value.
            If GENERALTYPE = 3 Then

                ' A connection tag equal to this strut's own Tag means the start is not tied to
                ' another strut.
                If StartConnectionItemTag <> Tag Then
                    Dim scStart As Strut3DD
                    scStart = ReturnFromTag(P3.Struts3D, StartConnectionItemTag)

                    If scStart IsNot Nothing Then
                        Dim N1_REF As New NODE(False)
                        Dim N2_REF As New NODE(False)
                        Dim TH1_REF As Double
                        Dim TH2_REF As Double

                        scStart.SetStartAndEndNodes(N1_REF, N2_REF, NN, TH1_REF, TH2_REF, WP, WLS, False, P3, False, False)

                        ' The reference strut's ends are recomputed here rather than read from a
                        ' cache, so a change to that strut is picked up.
                        Dim Ldist As Double = Node_DistancePlan(N1_REF, N2_REF)

                        ' Offset measured from the reference end: with Ldist 10 and OFFset1 2 the
                        ' fraction is (10-2)/10 = 0.8, putting NN1 8 from the reference start,
                        ' i.e. 2 from its end.
                        If OffsetStartFromEnd = True Then
                            NN1.X = N1_REF.X + (Ldist - OFFset1) / Ldist * (N2_REF.X - N1_REF.X)
                            NN1.Y = N1_REF.Y + (Ldist - OFFset1) / Ldist * (N2_REF.Y - N1_REF.Y)
                            ' The angle is the reference strut's direction turned by a quarter
                            ' turn, the sign depending on which end the offset is measured from.
                            THETA1w = FindAnglefromX(N1_REF, N2_REF) - Math.PI / 2
                        Else
                            NN1.X = N1_REF.X + OFFset1 / Ldist * (N2_REF.X - N1_REF.X)
                            NN1.Y = N1_REF.Y + OFFset1 / Ldist * (N2_REF.Y - N1_REF.Y)
                            THETA1w = FindAnglefromX(N1_REF, N2_REF) + Math.PI / 2
                        End If
                    End If
                End If

                ' Same placement for the end node, driven by OffsetFromEnd and OFFset2, with the
                ' quarter-turn signs reversed compared to the start.
                If EndConnectionItemTag <> Tag Then
                    Dim scEnd As Strut3DD
                    scEnd = ReturnFromTag(P3.Struts3D, EndConnectionItemTag)

                    If scEnd IsNot Nothing Then
                        Dim N1_REF As New NODE(False)
                        Dim N2_REF As New NODE(False)
                        Dim TH1_REF As Double
                        Dim TH2_REF As Double

                        scEnd.SetStartAndEndNodes(N1_REF, N2_REF, NN, TH1_REF, TH2_REF, WP, WLS, False, P3, False, False)

                        Dim Ldist As Double = Node_DistancePlan(N1_REF, N2_REF)

                        If OffsetFromEnd = True Then
                            NN2.X = N1_REF.X + (Ldist - OFFset2) / Ldist * (N2_REF.X - N1_REF.X)
                            NN2.Y = N1_REF.Y + (Ldist - OFFset2) / Ldist * (N2_REF.Y - N1_REF.Y)
                            THETA2w = FindAnglefromX(N1_REF, N2_REF) + Math.PI / 2
                        Else
                            NN2.X = N1_REF.X + OFFset2 / Ldist * (N2_REF.X - N1_REF.X)
                            NN2.Y = N1_REF.Y + OFFset2 / Ldist * (N2_REF.Y - N1_REF.Y)
                            THETA2w = FindAnglefromX(N1_REF, N2_REF) - Math.PI / 2
                        End If
                    End If
                End If

                ' The wale logic below does not apply to this type.
                Exit Sub
            End If

            Dim THETA1_WALE As Double = 0
            Dim THETA2_WALE As Double = 0

            Dim OFFSET1_WALE As Double = 0
            Dim OFFSET2_WALE As Double = 0

            Dim WPI As Integer = 0


            ' Offsets only take effect when the end is on a wale; otherwise they stay 0 and the
            ' wale origin itself would be used.
            If UseWaleN1 = True Then OFFSET1_WALE = OFFset1
            If UseWaleN2 = True Then OFFSET2_WALE = OFFset2


            If UseWaleN1 = True Then

                Dim N1_WALE As Integer
                Dim N2_WALE As Integer
                ' Indices of the wale's own end nodes decide which wale end the offset is measured
                ' from.
                N1_WALE = WLS(WL1_Index).GetStartNodeIndex(WP)
                N2_WALE = WLS(WL1_Index).GetEndNodeIndex(WP)
                ' THETA1w is returned as the wale's horizontal angle minus a quarter turn;
                ' THETA1_WALE keeps the unturned value.
                THETA1w = WLS(WL1_Index).GetHorizontalAngleRAD(NN, P3.NODES_VAR, WP, False)
                THETA1_WALE = THETA1w
                THETA1w = THETA1w - Math.PI / 2

                Dim PT1 As List(Of NODE)
                PT1 = WLS(WL1_Index).GetStartEndNodes(NN, P3.NODES_VAR, WP, P3.WaleSegments, False)

                Dim nwale As Integer

                ' If the strut's N1 is the wale's start node, the offset runs from the wale start
                ' towards its end; in any other case it runs from the wale end back towards its
                ' start.
                If N1 = N1_WALE Then
                    nwale = N1_WALE
                    PX1 = PT1(0).Clone(False)

                    PX2 = PT1(1).Clone(False)
                Else
                    nwale = N2_WALE
                    PX1 = PT1(1).Clone(False)
                    PX2 = PT1(0).Clone(False)
                End If


                'NODE 1
                Dim L1 As Double = Math.Sqrt((PX2.X - PX1.X) ^ 2 + (PX2.Y - PX1.Y) ^ 2)
                Dim vx, vy As Double

                ' Unit direction along the wale in plan; a zero-length wale would make L1 zero
                ' here.
                vx = (PX2.X - PX1.X) / L1
                vy = (PX2.Y - PX1.Y) / L1

                ' Example: PX1 (0,0), PX2 (4,3), L1 5, OFFSET1_WALE 2 gives NN1 (1.6,1.2).
                NN1.X = PX1.X + OFFSET1_WALE * vx
                NN1.Y = PX1.Y + OFFSET1_WALE * vy
                ' Elevation is forced to the wale's Z.
                NN1.Z = WLS(WL1_Index).Z

                ' WPI remembers the wall perimeter of the first wale; case 1 uses it to find the
                ' design section, and it stays 0 when no first wale is used.
                WPI = WLS(WL1_Index).WP_Index


            End If


            Select Case GENERALTYPE
                ' Mirrors the first-wale logic for node 2 on the second wale.
                Case 0
                    If UseWaleN2 = True Then
                        Dim N1_WALE As Integer
                        Dim N2_WALE As Integer
                        N1_WALE = WLS(WL2_Index).GetStartNodeIndex(WP)
                        N2_WALE = WLS(WL2_Index).GetEndNodeIndex(WP)
                        THETA2w = WLS(WL2_Index).GetHorizontalAngleRAD(NN, P3.NODES_VAR, WP, False)

                        THETA2_WALE = THETA2w

                        THETA2w = THETA2w - Math.PI / 2


                        Dim PT1 As List(Of NODE)
                        PT1 = WLS(WL2_Index).GetStartEndNodes(NN, P3.NODES_VAR, WP, P3.WaleSegments, False)

                        Dim nwale As Integer

                        ' The comparison uses the strut's N2 against the second wale's start node
                        ' index.
                        If N2 = N1_WALE Then
                            nwale = N1_WALE
                            PXWL1 = PT1(0).Clone(False)

                            PXWL2 = PT1(1).Clone(False)
                        Else
                            nwale = N2_WALE
                            PXWL1 = PT1(1).Clone(False)
                            PXWL2 = PT1(0).Clone(False)
                        End If


                        Dim L1 As Double = Math.Sqrt((PXWL2.X - PXWL1.X) ^ 2 + (PXWL2.Y - PXWL1.Y) ^ 2)
                        Dim vx, vy As Double

                        vx = (PXWL2.X - PXWL1.X) / L1
                        vy = (PXWL2.Y - PXWL1.Y) / L1

                        NN2.X = PXWL1.X + OFFSET2_WALE * vx
                        NN2.Y = PXWL1.Y + OFFSET2_WALE * vy
                        NN2.Z = WLS(WL2_Index).Z

                    End If
                ' The far end is not on a wale; its distance is LMIN and its direction comes from
                ' the first wale plus the AngleXY and AngleZ settings.
                Case 1

                    Dim LMIN As Double
                    ' Without a custom length, LMIN is the Lfree of the support referenced by the
                    ' wale's SP_Index in its wall perimeter's design section; a negative index
                    ' falls back to Luser.
                    If UseCustomL = False Then
                        Try
                            Dim idx As Integer
                            idx = WLS(WL1_Index).SP_Index
                            If idx >= 0 Then
                                LMIN = P3.DesignSections(WP(WPI).DS_Index).Supports(idx).Lfree
                            Else
                                LMIN = Luser
                            End If

                        Catch ex As Exception
                            ' Any failure in that lookup, such as an out-of-range index, leaves
                            ' LMIN 0, so NN2 is then built with zero length.
                            LMIN = 0
                        End Try

                    Else
                        LMIN = Luser
                    End If

                    Dim thetaz As Double
                    Dim thetaxy As Double
                    Dim THETA As Double
                    Dim thetaWale As Double

                    ' AngleZ and AngleXY are held in degrees; both are converted to radians here.
                    thetaz = AngleZ * Math.PI / 180
                    thetaxy = AngleXY * Math.PI / 180

                    thetaWale = WLS(WL1_Index).GetHorizontalAngleRAD(NN, P3.NODES_VAR, WP, False)

                    ' Example: a wale at angle 0 with AngleXY 30 gives THETA = -90° + 30° = -60°
                    ' in radians.
                    THETA = thetaWale - Math.PI / 2 + thetaxy

                    ' NN2 replaces the clone entirely, so its Z comes from this call, not from
                    ' NN(N2).
                    NN2 = Return_NodeFromPolarRotation(NN1, LMIN, THETA, thetaz, True)

                Case 2

                    ' Only the end is landed on another strut; the start has already been handled
                    ' by the wale logic above.
                    If EndConnectionItemTag <> Tag Then

                        Dim sc As Strut3DD
                        sc = ReturnFromTag(P3.Struts3D, EndConnectionItemTag)

                        If sc IsNot Nothing Then

                            Dim N1_REF As New NODE(False)
                            Dim N2_REF As New NODE(False)
                            Dim TH1_REF As Double
                            Dim TH2_REF As Double

                            sc.SetStartAndEndNodes(N1_REF, N2_REF, NN, TH1_REF, TH2_REF, WP, WLS, False, P3, False, False)

                            Dim Ldist As Double = Node_DistancePlan(N1_REF, N2_REF)


                            If OffsetFromEnd = True Then
                                NN2.X = N1_REF.X + (Ldist - OFFset2) / Ldist * (N2_REF.X - N1_REF.X)
                                NN2.Y = N1_REF.Y + (Ldist - OFFset2) / Ldist * (N2_REF.Y - N1_REF.Y)
                                ' Unlike type 3, the plain reference direction is stored here; the
                                ' quarter turn is removed after the Select.
                                THETA2w = FindAnglefromX(N1_REF, N2_REF)
                            Else
                                NN2.X = N1_REF.X + OFFset2 / Ldist * (N2_REF.X - N1_REF.X)
                                NN2.Y = N1_REF.Y + OFFset2 / Ldist * (N2_REF.Y - N1_REF.Y)
                                THETA2w = FindAnglefromX(N1_REF, N2_REF)
                            End If

                        End If
                    End If

            End Select

            If GENERALTYPE = 2 Then
                Dim thetaref As Double = FindAnglefromX(NN1, NN2)
                ' Subtracted even when no reference strut was found, in which case it applies to
                ' the THETA2w value passed in.
                THETA2w = THETA2w - Math.PI / 2


                Dim NN1b As New NODE(False)
                Dim NN2b As New NODE(False)

                NN1b.X = NN2.X
                NN1b.Y = NN2.Y
                NN2b.X = NN2.X
                NN2b.Y = NN2.Y


                Dim Ld1 As Double = Node_DistancePlan(NN1b, NN1)
                Dim Ld2 As Double = Node_DistancePlan(NN1, NN2b)

                If Ld1 <= Ld2 Then
                    NN2.X = NN1b.X
                    NN2.Y = NN1b.Y
                Else
                    NN2.X = NN2b.X
                    NN2.Y = NN2b.Y
                End If


            End If

        End Sub
        ''' <summary>
        ''' Reports whether steel connections attached to this strut, matched by the tags of its
        ''' wales, have a beam connector at the start and/or end.
        ''' </summary>
        Public Sub HasStartEndConnectors(ByRef NN1 As NODE, ByRef NN2 As NODE, ByRef NN As List(Of NODE), ByRef THETA1w As Double, ByRef THETA2w As Double, ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), OptConsiderWaleConnectors As Boolean, ByRef P3 As Project3D_Deep, Optional ByRef ConnectorFoundStart As Boolean = False, Optional ByRef ConnectorFoundEnd As Boolean = False)

            ' The flags are only ever set to True below, so the caller's incoming values survive
            ' every early exit and every non-match.
            If OptConsiderWaleConnectors = False Then Exit Sub

            Dim SCL As List(Of SteelConnectionInstance) = SteelConnectionInstance.ReturnListForStrutTag(P3.SteelConnections, Tag)

            ' ReturnListForStrutTag supplies the connections belonging to this strut's Tag; none
            ' means nothing to report.
            If SCL.Count <= 0 Then Exit Sub

            Dim angref As Double = FindAnglefromX(NN1, NN2)

            Dim N1 As Double = PlanWidth(P3)

            Dim IdxS As Integer = -1
            Dim IdxE As Integer = -1

            ' The first connection whose WALER_TAG equals the start wale's tag is taken; later
            ' matches are ignored.
            If UseWaleN1 = True Then

                For i = 0 To SCL.Count - 1
                    If WLS(WL1_Index).Tag = SCL(i).WALER_TAG Then
                        IdxS = i
                        Exit For

                    End If
                Next
            End If


            ' Only type 0 has a second wale, so only it can find an end connector.
            Select Case GENERALTYPE
                Case 0
                    If UseWaleN2 = True Then
                        For i = 0 To SCL.Count - 1
                            If WLS(WL2_Index).Tag = SCL(i).WALER_TAG Then
                                IdxE = i
                                Exit For

                            End If
                        Next
                    End If

            End Select

            ' A ConnectionBeamType of 0 or below counts as no connector.
            If IdxS >= 0 Then
                If SCL(IdxS).ConnectionBeamType > 0 Then
                    ConnectorFoundStart = True
                End If
            End If
            If IdxE >= 0 Then
                If SCL(IdxE).ConnectionBeamType > 0 Then
                    ConnectorFoundEnd = True
                End If
            End If

        End Sub
        ''' <summary>
        ''' Computes the strut's end nodes with wale connectors considered and stores them as PT
        ''' (start then end) and the waler angles as THETAWL1 and THETAWL2 for later drawing.
        ''' </summary>
        Public Sub SetDrawNodesAndWalerAngles(ByRef NN As List(Of NODE), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), OptConsiderWaleConnectors As Boolean, ByRef P3 As Project3D_Deep, Optional ByRef ConnectorFoundStart As Boolean = False, Optional ByRef ConnectorFoundEnd As Boolean = False)
            Dim N1 As NODE
            Dim N2 As NODE
            Dim TH1 As Double
            Dim TH2 As Double
            Call SetStartAndEndNodes(N1, N2, NN, TH1, TH2, WP, WLS, True, P3, ConnectorFoundStart, ConnectorFoundEnd)

            ' A new list is built each call, so earlier PT contents are discarded.
            PT = New List(Of NODE)

            PT.Add(N1)
            PT.Add(N2)

            THETAWL1 = TH1
            THETAWL2 = TH2
        End Sub

        ''' <summary>
        ''' True when any elevation tied to this strut lies within DZ of Zlowest as judged by
        ''' VAL_IsWithinTolerance.
        ''' </summary>
        Public Function IsWithinElevation(ByRef WLS As List(Of WaleSegment), ByRef Zlowest As Double, ByRef DZ As Double, ByRef STR3 As List(Of Strut3DD)) As Boolean


            ' Type 5 is judged only by its own z1 and z2 and never consults wales.
            If GENERALTYPE = 5 Then
                If VAL_IsWithinTolerance(z1, Zlowest, DZ) = True Then Return True
                If VAL_IsWithinTolerance(z2, Zlowest, DZ) = True Then Return True
                Return False
            ElseIf GENERALTYPE <> 3 Then


                ' Other non-3 types use the Z of each wale they are attached to.
                If UseWaleN1 = True Then
                    If VAL_IsWithinTolerance(WLS(WL1_Index).Z, Zlowest, DZ) Then Return True
                End If
                If UseWaleN2 = True Then
                    If VAL_IsWithinTolerance(WLS(WL2_Index).Z, Zlowest, DZ) Then Return True
                End If
            End If

            ' Type 3 has no wales of its own and defers to the struts at its start and end,
            ' recursing through IsWithinElevation.
            If GENERALTYPE = 3 Then

                Dim st As Strut3DD
                Dim resi As Boolean

                st = ReturnFromTag(STR3, StartConnectionItemTag)
                If st IsNot Nothing Then
                    resi = st.IsWithinElevation(WLS, Zlowest, DZ, STR3)
                    If resi = True Then
                        Return True
                    End If
                End If
                st = ReturnFromTag(STR3, EndConnectionItemTag)
                If st IsNot Nothing Then
                    resi = st.IsWithinElevation(WLS, Zlowest, DZ, STR3)
                    If resi = True Then
                        Return True
                    End If
                End If

            End If


            Return False

        End Function
        ''' <summary>
        ''' Plan width of the member section after ConvDX conversion; 0 for an unknown section type
        ''' or any lookup failure.
        ''' </summary>
        Public Function PlanWidth(ByRef P3 As Project3D_Deep) As Double

            Dim N1 As Double
            Try

                ' StrutSectionType picks the section store: 0 steel struts, 1 the main section of
                ' hydraulic struts, 2 timber sections, all indexed by SP_Index.
                Select Case StrutSectionType
                    Case 0
                        N1 = P3.Struts(SP_Index).BM.bf
                        If P3.Struts(SP_Index).BM.Type <> 1 Then
                            ' Width is bf normally, but D when the beam is flat or when its Type
                            ' is 1.
                            If P3.Struts(SP_Index).BM.IsFlat = True Then N1 = P3.Struts(SP_Index).BM.D
                        Else
                            N1 = P3.Struts(SP_Index).BM.D
                        End If
                        N1 = N1 * P3.GeneralInfo.ConvDX
                        ' Hspace is added after the conversion, so it is taken as already
                        ' converted; example: bf 0.3, ConvDX 1, Hspace 0.1 gives 0.4.
                        If P3.Struts(SP_Index).IsDoubleMember = True Then N1 += P3.Struts(SP_Index).Hspace

                    Case 1
                        N1 = P3.HydraulicStruts(SP_Index).MainStrutSection.BM.bf
                        If P3.HydraulicStruts(SP_Index).MainStrutSection.BM.Type <> 1 Then
                            If P3.HydraulicStruts(SP_Index).MainStrutSection.BM.IsFlat = True Then N1 = P3.HydraulicStruts(SP_Index).MainStrutSection.BM.D
                        Else
                            N1 = P3.HydraulicStruts(SP_Index).MainStrutSection.BM.D
                        End If
                        N1 = N1 * P3.GeneralInfo.ConvDX
                        If P3.HydraulicStruts(SP_Index).MainStrutSection.IsDoubleMember = True Then N1 += P3.HydraulicStruts(SP_Index).MainStrutSection.Hspace

                    Case 2
                        N1 = P3.TimberStrutSections(SP_Index).b
                        N1 = N1 * P3.GeneralInfo.ConvDX
                End Select


                Return N1

            Catch ex As Exception
                ' Also covers a missing entry at SP_Index.
                Return 0
            End Try

        End Function
        ''' <summary>
        ''' Counterpart of PlanWidth giving the converted section depth: D normally, bf for a flat
        ''' beam whose Type is not 1, and timber D; no double-member spacing is added.
        ''' </summary>
        Public Function returnMemberHeight(ByRef P3 As Project3D_Deep) As Double

            Dim N1 As Double
            Try

                Select Case StrutSectionType
                    Case 0
                        N1 = P3.Struts(SP_Index).BM.D

                        If P3.Struts(SP_Index).BM.Type <> 1 Then
                            If P3.Struts(SP_Index).BM.IsFlat = True Then N1 = P3.Struts(SP_Index).BM.bf
                        Else
                            N1 = P3.Struts(SP_Index).BM.D
                        End If

                        N1 = N1 * P3.GeneralInfo.ConvDX


                    Case 1

                        If P3.HydraulicStruts(SP_Index).MainStrutSection.BM.Type <> 1 Then

                            N1 = P3.HydraulicStruts(SP_Index).MainStrutSection.BM.D
                            If P3.HydraulicStruts(SP_Index).MainStrutSection.BM.IsFlat = True Then N1 = P3.HydraulicStruts(SP_Index).MainStrutSection.BM.bf
                        Else
                            N1 = P3.HydraulicStruts(SP_Index).MainStrutSection.BM.D

                        End If
                        N1 = N1 * P3.GeneralInfo.ConvDX

                    Case 2
                        N1 = P3.TimberStrutSections(SP_Index).D
                        N1 = N1 * P3.GeneralInfo.ConvDX
                End Select

                Return N1

            Catch ex As Exception
                Return 0
            End Try

        End Function

        ''' <summary>
        ''' Draws the bearing plate attached to the strut start at NREF, rotated by ANGWrad, and
        ''' returns its converted thickness in tOffset.
        ''' </summary>
        Public Sub DrawStartPlate(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef NREF As NODE, ByRef ANGWrad As Double, ByRef tOffset As Double, ByRef GRP As GraphicsPath, ByRef BearingPlates As List(Of BearingPlate), ByRef MyI As ProjectInformation)


            ' Reset first so the caller sees 0 whenever no plate is drawn.
            tOffset = 0

            ' Tags of two characters or fewer are treated as no plate attached.
            If AttachedStartPlateTag.Length <= 2 Then Exit Sub

            Dim BP As BearingPlate

            BP = BearingPlate.ReturnPlateBasedOnTag(BearingPlates, AttachedStartPlateTag)

            If BP Is Nothing Then Exit Sub

            ' Thickness t1 converted with ConvDX; example: t1 0.02 and ConvDX 1 give 0.02.
            tOffset += BP.t1 * MyI.ConvDX

            BP.DrawPlan(g, NREF, MyG, Xo, Yo, MyI, ANGWrad, Color.Yellow, GRP)

        End Sub
        ''' <summary>
        ''' Same as DrawStartPlate but for the plate tagged AttachedEndPlateTag.
        ''' </summary>
        Public Sub DrawEndPlate(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef NREF As NODE, ByRef ANGWrad As Double, ByRef tOffset As Double, ByRef GRP As GraphicsPath, ByRef BearingPlates As List(Of BearingPlate), ByRef MyI As ProjectInformation)


            tOffset = 0

            If AttachedEndPlateTag.Length <= 2 Then Exit Sub

            Dim BP As BearingPlate

            BP = BearingPlate.ReturnPlateBasedOnTag(BearingPlates, AttachedEndPlateTag)

            If BP Is Nothing Then Exit Sub

            tOffset += BP.t1 * MyI.ConvDX

            BP.DrawPlan(g, NREF, MyG, Xo, Yo, MyI, ANGWrad, Color.Yellow, GRP)

        End Sub

        ''' <summary>
        ''' Projects PT onto the strut axis of member MyN, writes the projected point into prj and
        ''' returns its distance from the start node, or -1 when the axis or the projection is
        ''' unavailable.
        ''' </summary>
        Public Function ReturnDistanceFromStartNode(ByRef PT As NODE, ByRef P3 As Project3D_Deep, ByRef MyN As Integer, ByRef prj As NODE) As Double

            'return the distance of the projection from the start node

            ReturnDistanceFromStartNode = 0

            Dim PT1 As List(Of NODE)
            ' Fewer than two nodes means no axis to project onto.
            PT1 = GetStartEndNodes(MyN, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3, False, False)

            If PT1 Is Nothing Then Return -1
            If PT1.Count <= 1 Then Return -1

            Dim dX As Double
            Dim dXo As Double

            Dim bOK As Boolean = Mod_Math.FindProjectionPointToLine(PT1(0), PT1(1), PT, prj)
            If bOK = False Then Return -1

            dX = Node_DistancePlan(PT1(0), PT1(1))
            ' prj.Z is interpolated by the plan fraction: start Z 0, end Z 2, plan length 10,
            ' projection 5 from the start give Z 1.
            dXo = Node_DistancePlan(PT1(0), prj)

            ' Z coordinate
            prj.Z = PT1(0).Z + (PT1(1).Z - PT1(0).Z) * dXo / dX

            ReturnDistanceFromStartNode = Node_Distance(PT1(0), prj)


        End Function

        ''' <summary>
        ''' Returns the point Loff1 from the start along the first active member's axis, or Nothing
        ''' when the axis or the point cannot be found.
        ''' </summary>
        Public Function ReturnNodeFromStartOffset(ByRef Loff1 As Double, ByRef P3 As Project3D_Deep) As NODE

            ReturnNodeFromStartOffset = Nothing

            Dim i As Integer
            Dim IDX As Integer = 0
            ' If no entry of IsActive is True, index 0 is used.
            For i = 0 To IsActive.GetUpperBound(0)
                If IsActive(i) = True Then
                    IDX = i
                    Exit For
                End If
            Next

            Dim PT1 As List(Of NODE)
            PT1 = GetStartEndNodes(IDX, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3, False, False)

            If PT1 Is Nothing Then Exit Function
            If PT1.Count <= 1 Then Exit Function

            Dim dX As Double
            Dim dXo As Double

            dX = Node_Distance(PT1(0), PT1(1))

            Dim prj As New NODE(False)

            ' Find_NodeBetweenNodes fills prj; its failure result yields Nothing.
            Dim bOK As Boolean = Mod_Math.Find_NodeBetweenNodes(PT1(0), PT1(1), Loff1, prj, True)
            If bOK = False Then Return Nothing

            Return prj

        End Function

        ''' <summary>
        ''' Converts a length to a distance from the start: from the end, Ltot 12 and L 3 give 9;
        ''' otherwise L is returned unchanged.
        ''' </summary>
        Public Function ReturnDistanceFromStartLength(ByRef L As Double, IsFromEND As Boolean, ByRef P3 As Project3D_Deep) As Double

            If IsFromEND = False Then Return L

            Dim Ltot As Double = Return_Length(P3)

            Return Ltot - L

        End Function

        ''' <summary>
        ''' Converts the strut direction and the waler angles into end angles in degrees, each equal
        ''' to waler angle plus 180 minus the strut direction seen from that end; no wrapping to a
        ''' range is applied.
        ''' </summary>
        Public Sub SetStrutAnglesThetaOneTwoDegrees(ByRef THETA1 As Double, ByRef THETA2 As Double, ByRef NN1 As NODE, ByRef NN2 As NODE, ByRef THETA1w As Double, ByRef THETA2w As Double, ByRef NN As List(Of NODE), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), ByRef P3 As Project3D_Deep, ByRef thetaStrut1 As Double)

            ' Other types compute THETA1 only with a start wale; type 3 always does, using the
            ' angle from its reference strut.
            If GENERALTYPE <> 3 Then
                'THETA1
                If UseWaleN1 = True Then
                    ' Example: wale along X gives THETA1w -90°, strut pointing +Y gives 90°, so
                    ' THETA1 = -90 + 180 - 90 = 0.
                    THETA1 = FindAnglefromX(NN1, NN2) * 180 / Math.PI
                    THETA1 = THETA1w * 180 / Math.PI + 180 - THETA1
                End If
            Else
                'THETA1
                THETA1 = FindAnglefromX(NN1, NN2) * 180 / Math.PI
                THETA1 = THETA1w * 180 / Math.PI + 180 - THETA1
            End If

            ' THETA2 is measured from the end looking back, so the direction is taken from NN2 to
            ' NN1; thetaStrut1 returns that direction in radians.
            Select Case GENERALTYPE
                Case 0
                    If UseWaleN2 = True Then
                        thetaStrut1 = FindAnglefromX(NN2, NN1)
                        THETA2 = thetaStrut1 * 180 / Math.PI
                        THETA2 = THETA2w * 180 / Math.PI + 180 - THETA2
                    End If


                Case 2
                    thetaStrut1 = FindAnglefromX(NN2, NN1)
                    THETA2 = thetaStrut1 * 180 / Math.PI
                    THETA2 = THETA2w * 180 / Math.PI + 180 - THETA2

                Case 3
                    thetaStrut1 = FindAnglefromX(NN2, NN1)
                    THETA2 = thetaStrut1 * 180 / Math.PI
                    THETA2 = THETA2w * 180 / Math.PI + 180 - THETA2

                ' Type 4 zeroes both angles but still reports the reversed strut direction; types
                ' 1 and 5 leave THETA2 and thetaStrut1 as passed.
                Case 4
                    THETA2 = 0
                    THETA1 = 0
                    thetaStrut1 = FindAnglefromX(NN2, NN1)

            End Select

        End Sub


    End Class

End Module
End Namespace
