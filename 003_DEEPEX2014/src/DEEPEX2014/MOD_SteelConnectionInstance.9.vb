' Builds the steel connection where one wale meets another in plan. It finds the reference point
' of the joint, the four stiffener plates and the recommended welds, and it draws the plan paths
' of those welds. Each routine gets the end nodes of the segments from GetStartEndNodes, compares
' those nodes to 3 decimals, and divides the section sizes by Abs(Cos(skew)) so that they are
' measured along the skewed cut. Shapes are built at the origin, then turned by a plan angle and
' moved onto a reference node. SetRecommendedWeldsOnCornerWaler passes side indices 1/7, 9, 10 and
' 11, and SetWeldDrawingPathsPlanWaler turns welds with matching side indices into paths.
Imports DEEPSOIL.Utility
Imports DeepExLink.Steel
Imports DeepEx2014
Imports System.Math
Imports DeepExLink.WaleDetailingTool
Imports DEEPEX2014.MOD_DeepExCOM
Namespace DEEPEX2014
Partial Module MOD_SteelConnectionInstance

    Partial Public Class SteelConnectionGenerator

        ''' <summary>
        ''' Returns the reference point where W2 bears on W1. W1 is the wale receiving the
        ''' connection. The point starts at a node of W1, moves half of W2's plan width along W1,
        ''' then moves W1's full plan width along W2's direction. Both widths are stretched by
        ''' 1/Abs(Cos(AngDIF)) for skew.
        ''' </summary>
        Public Shared Function WalerToWalerReferenceNode(ByRef W1 As MOD_Wales3D.WaleSegment, ByRef W2 As MOD_Wales3D.WaleSegment, ByRef v As SteelConnectionInstance,
                          ByRef NN As List(Of MOD_NodeClass.NODE), ByRef NV As List(Of MOD_Draw2DPlan.NODE_VAR), ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef WLS As List(Of MOD_Wales.WaleSection),
                          ByRef MyI As MODprojectInfo.ProjectInformation, ByRef P3 As MOD_3D_Project.Project3D_Deep) As MOD_NodeClass.NODE
            ' Each list is read as start node at index 0 and end node at index 1, so each segment
            ' must return at least two nodes.
            Dim Nodes1 As List(Of MOD_NodeClass.NODE) = W1.GetStartEndNodes(NN, NV, WP, P3.WaleSegments, True)
            Dim Nodes2 As List(Of MOD_NodeClass.NODE) = W2.GetStartEndNodes(NN, NV, WP, P3.WaleSegments, True)
            Dim SHARENODE As Boolean = False
            Dim OVERLAP As Boolean = False

            Dim angW1 As Double = FindAnglefromX(Nodes1(0), Nodes1(1))
            Dim angW2 As Double = FindAnglefromX(Nodes2(0), Nodes2(1))

            ' W1's start point is compared with both ends of W2, so W2's direction does not
            ' matter. Comparing rounded coordinates treats points closer than about 0.0005 as the
            ' same point.
            If Math.Round(Nodes1(0).X, 3) = Math.Round(Nodes2(0).X, 3) And Math.Round(Nodes1(0).Y, 3) = Math.Round(Nodes2(0).Y, 3) Then
                SHARENODE = True
            End If
            If Math.Round(Nodes1(0).X, 3) = Math.Round(Nodes2(1).X, 3) And Math.Round(Nodes1(0).Y, 3) = Math.Round(Nodes2(1).Y, 3) Then
                SHARENODE = True
            End If

            ' W1's end point is compared with both ends of W2. If both flags end up set, SHARENODE
            ' still chooses the reference node below, while OVERLAP only decides the angle.
            If Math.Round(Nodes1(1).X, 3) = Math.Round(Nodes2(0).X, 3) And Math.Round(Nodes1(1).Y, 3) = Math.Round(Nodes2(0).Y, 3) Then
                OVERLAP = True
            End If
            If Math.Round(Nodes1(1).X, 3) = Math.Round(Nodes2(1).X, 3) And Math.Round(Nodes1(1).Y, 3) = Math.Round(Nodes2(1).Y, 3) Then
                OVERLAP = True
            End If

            ' W1's plan width is the last offset, applied along W2. W2's width, halved, becomes
            ' MovX along W1.
            Dim WLWidth1 As Double = W1.Return_MyPlanWidth(WLS, P3.HydraulicWalers, W1.WL_Index, P3, True)
            Dim WLWidth2 As Double = W2.Return_MyPlanWidth(WLS, P3.HydraulicWalers, W2.WL_Index, P3, True)
            Dim RefNode As New MOD_NodeClass.NODE(False)
            Dim tStiff As Double = 1.0
            Dim AngDIF As Double

            ' When W2 does not touch W1's end, W2's angle is measured from its end back to its
            ' start. AngDIF is then measured from the normal of W1 (angW1 - 90°). Example: angW1 =
            ' 0 and W2 running from (0,5) to (0,0) gives angW2 = PI/2 after reversal and AngDIF =
            ' PI, so Abs(Cos) = 1 and no stretching occurs.
            If OVERLAP = False Then 'DETERMINE ANGLE IF BLOCKS ARE FACED DIFFERENTLY
                angW2 = FindAnglefromX(Nodes2(1), Nodes2(0))
                AngDIF = angW2 - (angW1 - PI / 2)
            Else
                ' In the overlap case the difference is taken against angW1 + 270°.
                AngDIF = angW2 - (angW1 + PI + PI / 2)
                ' Adds one full turn when the result falls below -270°, which keeps AngDIF within
                ' one revolution.
                If AngDIF < -PI - PI / 2 Then
                    AngDIF += PI + PI
                End If
            End If
            'SET COMMON DIMENSIONS OF PSL
            Dim s1 As SteelBeam = WLS(W1.WL_Index).BM
            Dim t1, d1, c1 As Double
            t1 = s1.tf * MyI.ConvDX
            d1 = s1.D * MyI.ConvDX
            ' Every Abs(Cos(AngDIF)) divisor assumes the two wales are not at a right-angle skew.
            ' As the cosine goes to zero, these lengths grow without limit.
            c1 = (s1.D - s1.tf) * MyI.ConvDX / Abs(Cos(AngDIF))

            Dim s2 As SteelBeam = WLS(W2.WL_Index).BM
            Dim t2, b2, d2 As Double
            t2 = s2.tf / 2 / Abs(Cos(AngDIF))
            b2 = (s2.D - s2.tf / 2) / Abs(Cos(AngDIF))
            d2 = s2.D * MyI.ConvDX / Abs(Cos(AngDIF))
            Dim DrawMock1 As New List(Of Node3D)
            Dim DrawMock2 As New List(Of Node3D)
            'GET REFERENCE NODE
            Dim Nx As New MOD_NodeClass.NODE(False)
            ' Example: WLWidth2 = 2 with AngDIF = 0 gives MovX = 1. With AngDIF = 60° (cosine 0.5)
            ' it gives MovX = 2.
            Dim MovX As Double = WLWidth2 / 2 / Abs(Cos(AngDIF))

            ' Because the node of W1 is only read and never modified, it can be assigned directly
            ' here without cloning.
            If SHARENODE = True Then 'IF INCLUDED CAN MOVE X
                RefNode = Nodes1(0)
                Nx.X = RefNode.X
                Nx.Y = RefNode.Y
                Nx.Z = RefNode.Z
                Nx.X += MovX * Cos(angW1)
                Nx.Y += MovX * Sin(angW1)
            Else
                ' Without a shared start, the base point comes from OffSetNodeObj applied to W1's
                ' end node with -d2 along angW1. d2 is W2's skew-stretched depth.
                RefNode = OffSetNodeObj(Nodes1(1), -d2, angW1, 0)
                Nx.X = RefNode.X
                Nx.Y = RefNode.Y
                Nx.Z = RefNode.Z
                Nx.X += MovX * Cos(angW1)
                Nx.Y += MovX * Sin(angW1)
            End If

            ' This final step runs for both branches, pushing the point across W1's width in W2's
            ' direction.
            Nx.X += WLWidth1 / Abs(Cos(AngDIF)) * Cos(angW2)
            Nx.Y += WLWidth1 / Abs(Cos(AngDIF)) * Sin(angW2)

            Return Nx
        End Function

        ''' <summary>
        ''' Rebuilds exactly four stiffener plates in v.Stiffeners: two in W1's bottom position and
        ''' two in its top position. Existing entries are reused so that their name, T and Weld stay
        ''' as set. Entries beyond four are dropped.
        ''' </summary>
        Public Shared Sub SetStiffenersWalerToWaler(ByRef W1 As MOD_Wales3D.WaleSegment, ByRef W2 As MOD_Wales3D.WaleSegment, ByRef v As SteelConnectionInstance,
                          ByRef NN As List(Of MOD_NodeClass.NODE), ByRef NV As List(Of MOD_Draw2DPlan.NODE_VAR), ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef WLS As List(Of MOD_Wales.WaleSection),
                          ByRef MyI As MODprojectInfo.ProjectInformation, ByRef tStiff As Double, ByRef tBaseWeld As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim Nodes1 As List(Of MOD_NodeClass.NODE) = W1.GetStartEndNodes(NN, NV, WP, P3.WaleSegments, True)
            Dim Nodes2 As List(Of MOD_NodeClass.NODE) = W2.GetStartEndNodes(NN, NV, WP, P3.WaleSegments, True)
            Dim SHARENODE As Boolean = False
            Dim OVERLAP As Boolean = False

            Dim angW1 As Double = FindAnglefromX(Nodes1(0), Nodes1(1))
            Dim angW2 As Double = FindAnglefromX(Nodes2(0), Nodes2(1))

            If Math.Round(Nodes1(0).X, 3) = Math.Round(Nodes2(0).X, 3) And Math.Round(Nodes1(0).Y, 3) = Math.Round(Nodes2(0).Y, 3) Then
                SHARENODE = True
            End If
            If Math.Round(Nodes1(0).X, 3) = Math.Round(Nodes2(1).X, 3) And Math.Round(Nodes1(0).Y, 3) = Math.Round(Nodes2(1).Y, 3) Then
                SHARENODE = True
            End If

            If Math.Round(Nodes1(1).X, 3) = Math.Round(Nodes2(0).X, 3) And Math.Round(Nodes1(1).Y, 3) = Math.Round(Nodes2(0).Y, 3) Then
                OVERLAP = True
            End If
            If Math.Round(Nodes1(1).X, 3) = Math.Round(Nodes2(1).X, 3) And Math.Round(Nodes1(1).Y, 3) = Math.Round(Nodes2(1).Y, 3) Then
                OVERLAP = True
            End If

            ' Only WLWidth2 feeds the offset here; the skew now comes from the connection's stored
            ' horizontal angle and not from the node geometry.
            Dim WLWidth1 As Double = W1.Return_MyPlanWidth(WLS, P3.HydraulicWalers, W1.WL_Index, P3, True)
            Dim WLWidth2 As Double = W2.Return_MyPlanWidth(WLS, P3.HydraulicWalers, W2.WL_Index, P3, True)
            Dim RefNode As New MOD_NodeClass.NODE(False)
            Dim AngHOR As Double
            ' AngHOR is taken from v through RAD. Elsewhere in this module v.AngHOR is converted
            ' as degrees times PI/180.
            AngHOR = RAD(v.AngHOR)
            If OVERLAP = False Then 'DETERMINE ANGLE IF BLOCKS ARE FACED DIFFERENTLY
                angW2 = FindAnglefromX(Nodes2(1), Nodes2(0))
            End If
            'SET COMMON DIMENSIONS OF PSL
            Dim s1 As SteelBeam = WLS(W1.WL_Index).BM
            Dim t1, d1, c1 As Double
            t1 = s1.tf * MyI.ConvDX
            d1 = s1.D * MyI.ConvDX
            ' The plate spans from the inner face of W1's flange (t1) to its depth minus one
            ' flange (c1). Both are stretched along the skew.
            c1 = (s1.D - s1.tf) * MyI.ConvDX / Abs(Cos(AngHOR))

            Dim s2 As SteelBeam = WLS(W2.WL_Index).BM
            Dim t2, b2, d2, a As Double
            t2 = s2.tf / 2 / Abs(Cos(AngHOR))
            b2 = (s2.D - s2.tf / 2) / Abs(Cos(AngHOR))
            ' d2 is the plate thickness tStiff measured along X at the skew. a is the
            ' skew-stretched depth of W2 and sets the spacing between the two plates.
            d2 = tStiff * MyI.ConvDX / Abs(Cos(AngHOR))
            a = s2.D * MyI.ConvDX / Abs(Cos(AngHOR))
            Dim DrawMock1 As New List(Of Node3D)
            Dim DrawMock2 As New List(Of Node3D)
            'GET REFERENCE NODE
            Dim Nx As New MOD_NodeClass.NODE(False)
            ' Half of W2's plan width, stretched for skew. Example: WLWidth2 = 1.5 with AngHOR = 0
            ' gives MovX = 0.75.
            Dim MovX As Double = WLWidth2 * 0.5 / Abs(Cos(AngHOR))


            If SHARENODE = True Then 'IF INCLUDED CAN MOVE X
                ' Cloned, so the plates are placed on a copy and W1's own node is never shared
                ' with them.
                RefNode = Nodes1(0).Clone(False)
                Nx.X = RefNode.X
                Nx.Y = RefNode.Y
                Nx.Z = RefNode.Z
                Nx.X += MovX * Cos(angW1)
                Nx.Y += MovX * Sin(angW1)
            Else
                ' Without a shared start, RefNode is W1's end node offset by -a along angW1. This
                ' puts the plates one skewed W2 depth back from W1's end.
                RefNode = OffSetNodeObj(Nodes1(1), -a, angW1, 0)
                Nx.X = RefNode.X
                Nx.Y = RefNode.Y
                Nx.Z = RefNode.Z
                Nx.X += MovX * Cos(angW1)
                Nx.Y += MovX * Sin(angW1)
            End If

            Nx.X += WLWidth1 / Abs(Cos(AngHOR)) * Cos(angW2)
            Nx.Y += WLWidth1 / Abs(Cos(AngHOR)) * Sin(angW2)
            ' Points 0 and 1 lie on a line tilted by AngHOR, at distances t1/|cos| and c1 from the
            ' origin. Points 2 and 3 repeat them shifted by the thickness d2 in X, giving a skewed
            ' four-point plate outline.
            DrawMock1.Add(New MOD_RC_Slab.Node3D With {.X = 0 + t1 / Abs(Cos(AngHOR)) * Sin(AngHOR), .Y = 0 - t1 / Abs(Cos(AngHOR)) * Cos(AngHOR), .Z = W1.Z})
            DrawMock1.Add(New MOD_RC_Slab.Node3D With {.X = 0 + c1 * Sin(AngHOR), .Y = 0 - c1 * Cos(AngHOR), .Z = W1.Z}) 'TOP
            DrawMock1.Add(New MOD_RC_Slab.Node3D With {.X = DrawMock1(1).X + d2, .Y = DrawMock1(1).Y, .Z = W1.Z})
            DrawMock1.Add(New MOD_RC_Slab.Node3D With {.X = DrawMock1(0).X + d2, .Y = DrawMock1(0).Y, .Z = W1.Z})
            ' Reduces the spacing by one flange of W2. Example: s2.D = 12, tf = 1, ConvDX = 1,
            ' AngHOR = 0 gives a = 12 - 1 = 11, so the second outline sits 11 units further along
            ' X.
            a += -s2.tf * MyI.ConvDX
            ' DrawMock2 is built from new nodes, so moving it never changes DrawMock1.
            For ind As Integer = 0 To 3
                DrawMock2.Add(New MOD_RC_Slab.Node3D)
                DrawMock2(ind).X = DrawMock1(ind).X + a
                DrawMock2(ind).Y = DrawMock1(ind).Y
                DrawMock2(ind).Z = DrawMock1(ind).Z
            Next
            ' Both outlines are built about the origin, so Rotate_CoordinatesMult with angW1 and
            ' Node3D.MoveList by RefNode's X and Y can place them in plan. Z stays at W1.Z until
            ' each stiffener sets its own level.
            Rotate_CoordinatesMult(DrawMock1, 0, 0, angW1)
            Rotate_CoordinatesMult(DrawMock2, 0, 0, angW1)
            Node3D.MoveList(DrawMock1, RefNode.X, RefNode.Y, 0)
            Node3D.MoveList(DrawMock2, RefNode.X, RefNode.Y, 0)
            Dim ZT, ZB, WFL, BASEL As Double
            ' ZT is the top of W1's section. ZB is W1.Z less half the web thickness.
            ZT = W1.Z + s1.D / 2 * MyI.ConvDX
            ZB = W1.Z - s1.tw / 2 * MyI.ConvDX
            ' Plate height is one flange outstand. Example: bf = 10, tw = 0.5 gives (10 - 0.5) / 2
            ' = 4.75.
            WFL = (s1.bf - s1.tw) * 0.5
            ' Plate width is the clear depth between flanges, stretched for skew. Example: D = 12,
            ' tf = 1, AngHOR = 0 gives 10.
            BASEL = (s1.D - 2 * s1.tf) / Abs(Cos(AngHOR))
            ' Even indices use DrawMock1 and odd indices use DrawMock2. Indices 0 and 1 are at ZB
            ' with LocationType 1; indices 2 and 3 are at ZT with LocationType 0.
            For indStif As Integer = 0 To 3
                Dim ZVAL As Double
                Select Case indStif
                    Case 0
                        ZVAL = ZB
                    Case 1
                        ZVAL = ZB
                    Case 2
                        ZVAL = ZT
                    Case 3
                        ZVAL = ZT
                End Select
                'INDEX CAN NEVER BE GREATER THAN COUNT; UNLESS FIRST VALUE IS ZERO...SO IF FIRST VALUE IS ZERO INDEX CAN NEVER EQUAL COUNT
                If ((v.Stiffeners.Count - 1) < indStif) Then v.Stiffeners.Add(New MOD_SteelConnectionData.SteelStiffener With {.Name = "PL" & indStif, .T = tStiff, .Height = WFL, .Width = BASEL, .Weld = tBaseWeld})
                ' Since the loop runs upward from 0 and adds at most one entry per pass, any
                ' stiffener just added sits at index indStif.
                Dim st As MOD_SteelConnectionData.SteelStiffener = v.Stiffeners(indStif)
                ' The path is cleared before refilling, so calling this again replaces the
                ' geometry instead of appending to it.
                st.Path.Clear()
                ' N1 and N2 are the midpoints of the outline's two short edges, 0–3 and 1–2.
                ' Together they give the plate's centre line from the inner flange face to the far
                ' flange.
                st.N1 = If(indStif Mod 2 = 1, Node3D.NodeMiddle(DrawMock2(0), DrawMock2(3)), Node3D.NodeMiddle(DrawMock1(0), DrawMock1(3)))
                st.N2 = If(indStif Mod 2 = 1, Node3D.NodeMiddle(DrawMock2(1), DrawMock2(2)), Node3D.NodeMiddle(DrawMock1(1), DrawMock1(2)))
                st.Width = BASEL
                st.Height = WFL
                ' Each plate gets its own cloned copy of the outline, so Node3D.SetZ on one
                ' stiffener does not move the nodes of the other plate that shares the same
                ' outline.
                Select Case indStif
                    Case 0
                        st.Path.AddRange(Node3D.CloneList(DrawMock1))
                        st.LocationType = 1
                        Node3D.SetZ(st.Path, ZB)
                    Case 1
                        st.Path.AddRange(Node3D.CloneList(DrawMock2))
                        st.LocationType = 1
                        Node3D.SetZ(st.Path, ZB)
                    Case 2
                        st.Path.AddRange(Node3D.CloneList(DrawMock1))
                        st.LocationType = 0
                        Node3D.SetZ(st.Path, ZT)
                    Case 3
                        st.Path.AddRange(Node3D.CloneList(DrawMock2))
                        st.LocationType = 0
                        Node3D.SetZ(st.Path, ZT)
                End Select
            Next
            ' Trims any extra entries so that exactly four stiffeners remain after each call.
            If v.Stiffeners.Count > 4 Then v.Stiffeners.RemoveRange(4, v.Stiffeners.Count - 4)

        End Sub
        ''' <summary>
        ''' Adds or adjusts the recommended welds on v for a rolled wale section (WalerSectionType
        ''' 0, beam Type 0). Each call passes a weld length and a side index. Other section types
        ''' add no welds. Lengths are in section units, without ConvDX.
        ''' </summary>
        Public Shared Sub SetRecommendedWeldsOnCornerWaler(ByRef v As SteelConnectionInstance, ByRef S3 As MOD_Wales3D.WaleSegment, ByRef AngDIF As Double, ByVal IsStartB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Select Case S3.WalerSectionType
                Case 0
                    Dim LDC, TDC As Double
                    Dim s1 As SteelBeam = P3.WaleSections(S3.WL_Index).BM
                    ' Sets the section's IsFlat flag before its Type is read.
                    s1.IsFlat = True
                    Select Case s1.Type
                        Case 0
                            LDC = s1.bf
                            ' The full flange width is welded on side 1 when IsStartB is true and
                            ' on side 7 otherwise. Both of these sides are drawn as flange-edge
                            ' triangles in SetWeldDrawingPathsPlanWaler.
                            If IsStartB = True Then
                                v.AddOrAdjustMatchingWeld(LDC, 1, False)
                            Else
                                v.AddOrAdjustMatchingWeld(LDC, 7, False)
                            End If

                            ' The web weld on side 10 is the depth less both k distances,
                            ' stretched for skew. Example: D = 12, k = 1.5, AngDIF = 60° gives (12
                            ' - 3) / 0.5 = 18.
                            TDC = (s1.D - 2 * s1.k) / Abs(Cos(AngDIF))
                            v.AddOrAdjustMatchingWeld(TDC, 10, False)

                            ' Each half flange outside the k region gets a weld. Example: bf = 10,
                            ' k = 1.5 gives 3.5, used on both side 11 and side 9.
                            LDC = s1.bf / 2 - s1.k
                            v.AddOrAdjustMatchingWeld(LDC, 11, False)

                            v.AddOrAdjustMatchingWeld(LDC, 9, False)

                        Case 1


                    End Select
                Case 1

            End Select
        End Sub

        ''' <summary>
        ''' Rebuilds the plan outline of each weld on v from its SideIndex, leg size t and skew
        ''' AngDIF. It works in local coordinates, with X across the joint and Y along the section
        ''' depth. It then turns every non-empty path by AngRadWaler - AngDIF and moves it onto
        ''' NSTR.
        ''' </summary>
        Public Shared Sub SetWeldDrawingPathsPlanWaler(ByRef v As SteelConnectionInstance, ByRef S3 As MOD_Wales3D.WaleSegment, ByRef AngDIF As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef AngRadWaler As Double, ByRef NSTR As MOD_NodeClass.NODE, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            ' All paths are cleared first. Welds whose side, section type or beam type is not
            ' handled below keep an empty path and are skipped by the final transform.
            For Each St As MOD_SteelConnectionData.Weld In v.StrutWelds
                St.Path.Clear()
            Next
            Select Case S3.WalerSectionType
                Case 0
                    With P3.WaleSections(S3.WL_Index).BM
                        .IsFlat = True
                        Select Case .Type
                            Case 0
                                Dim D1, BF1 As Double
                                ' D1 is the full depth stretched for skew and converted by ConvDX.
                                ' Example: D = 12, AngDIF = 60°, ConvDX = 1 gives D1 = 24.
                                D1 = .D / Abs(Cos(AngDIF)) * MyI.ConvDX
                                ' BF1 is the clear depth between flanges, stretched the same way.
                                ' It marks the web's inner edges at ±BF1/2.
                                BF1 = (.D - 2 * .tf) / Abs(Cos(AngDIF)) * MyI.ConvDX

                                For Each St As MOD_SteelConnectionData.Weld In v.StrutWelds

                                    ' The weld leg is split into its component along X (TS =
                                    ' t·|cos|) and along Y (VERS = t·sin). This places the toe on
                                    ' the skewed face. Example: t = 0.25, AngDIF = 0, ConvDX = 1
                                    ' gives TS = 0.25 and VERS = 0.
                                    Dim TS As Double = St.t * Abs(Cos(AngDIF)) * MyI.ConvDX
                                    Dim VERS As Double = St.t * Sin(AngDIF) * MyI.ConvDX

                                    ' Side 0 is a four-point band across the whole depth, widened
                                    ' by t at each end. Sides 1 and 7 are triangles at the outer
                                    ' flange faces, +D1/2 and -D1/2. Sides 11 and 9 are triangles
                                    ' at the inner web edges, +BF1/2 and -BF1/2. Sides 10 and 4
                                    ' are bands of length L centred on Y = 0.
                                    Select Case St.SideIndex
                                        Case 0
                                            ' DM is D1 widened by one leg at each end, so the root
                                            ' of the weld extends past both flanges.
                                            Dim DM As Double = D1 + 2 * St.t * MyI.ConvDX
                                            Dim Lpath1 As New List(Of Node3D)
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * DM}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * DM}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = TS, .Y = VERS - 0.5 * D1}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = TS, .Y = VERS + 0.5 * D1}) 'TOP
                                            St.Path.AddRange(Lpath1)

                                        ' This is the bottom-flange triangle. Example with D1 =
                                        ' 12, t = 0.25, AngDIF = 0 and ConvDX = 1: (0, -6), (0,
                                        ' -6.25), (0.25, -6).
                                        Case 7
                                            Dim Lpath1 As New List(Of Node3D)
                                            Dim DM As Double = D1 + 2 * St.t * MyI.ConvDX
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * D1}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * DM}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = TS, .Y = VERS - 0.5 * D1}) 'TOP
                                            St.Path.AddRange(Lpath1)


                                        ' DM is the clear depth narrowed by one leg at each end,
                                        ' so the triangle grows inward from the lower web edge.
                                        Case 9
                                            Dim Lpath1 As New List(Of Node3D)
                                            Dim DM As Double = BF1 - 2 * St.t * MyI.ConvDX
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * BF1}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * DM}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = TS, .Y = VERS - 0.5 * BF1}) 'TOP
                                            St.Path.AddRange(Lpath1)

                                        Case 11
                                            Dim Lpath1 As New List(Of Node3D)
                                            Dim DM As Double = BF1 - 2 * St.t * MyI.ConvDX
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = +0.5 * BF1}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = +0.5 * DM}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = TS, .Y = VERS + 0.5 * BF1}) 'TOP
                                            St.Path.AddRange(Lpath1)

                                        ' Mirror of side 7 at the top flange. Its points are (0,
                                        ' D1/2), (0, DM/2) and the toe at VERS + D1/2.
                                        Case 1
                                            Dim Lpath1 As New List(Of Node3D)
                                            Dim DM As Double = D1 + 2 * St.t * MyI.ConvDX
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * D1}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * DM}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = TS, .Y = VERS + 0.5 * D1}) 'TOP
                                            St.Path.AddRange(Lpath1)

                                        ' Unlike the other cases, this band uses the weld's own
                                        ' length L, converted here by ConvDX, rather than the
                                        ' section dimensions.
                                        Case 10

                                            Dim Lpath1 As New List(Of Node3D)
                                            Dim LW As Double = St.L * MyI.ConvDX * 0.5
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = +LW}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -LW}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = TS, .Y = VERS - LW}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = TS, .Y = VERS + LW}) 'TOP
                                            St.Path.AddRange(Lpath1)

                                        Case 4
                                            Dim Lpath1 As New List(Of Node3D)
                                            Dim LW As Double = St.L * MyI.ConvDX * 0.5
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = LW}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -LW}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = TS, .Y = VERS - LW}) 'TOP
                                            Lpath1.Add(New MOD_RC_Slab.Node3D With {.X = TS, .Y = VERS + LW}) 'TOP
                                            St.Path.AddRange(Lpath1)

                                    End Select
                                Next
                            Case 1


                        End Select
                    End With
                Case 1

            End Select
            'WELDS AND STIFFENERS IN THE PLAN ONLY ROTATE BY THE ANGLE BETWEEN WALER AND CORNER

            Dim AngP As Double = AngRadWaler - AngDIF

            ' Paths are drawn only in plan, so they are turned by the waler angle less the skew,
            ' about the origin where they were built, then moved to NSTR in X, Y and Z.
            For Each St As MOD_SteelConnectionData.Weld In v.StrutWelds
                If St.Path.Count > 0 Then
                    Rotate_CoordinatesMult(St.Path, 0, 0, AngP)
                    Node3D.MoveList(St.Path, NSTR.X, NSTR.Y, NSTR.Z)
                End If

            Next
        End Sub

        ''' <summary>
        ''' Entry point for the plan weld drawing. It takes the plan angle from S3's start-to-end
        ''' direction and the skew from v.AngHOR, and gets the anchor node from
        ''' ReturnReferenceNodeWaleToWale. It then passes all three to SetWeldDrawingPathsPlanWaler.
        ''' </summary>
        Public Shared Sub SetWeldDrawingPathsPlanFullWaler(ByRef v As SteelConnectionInstance, ByRef S3 As MOD_Wales3D.WaleSegment, ByRef W As MOD_Wales3D.WaleSegment, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef NN As List(Of MOD_NodeClass.NODE), ByRef NV As List(Of MOD_Draw2DPlan.NODE_VAR), ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef WLS As List(Of MOD_Wales.WaleSection), ByRef P3 As MOD_3D_Project.Project3D_Deep)
            'FIND REFERENCE NODE FOR WELDS AND STIFFENERS
            Dim NRef As New List(Of MOD_NodeClass.NODE)
            NRef = W.GetStartEndNodes(NN, NV, WP, P3.WaleSegments, True)
            Dim NCorn As List(Of MOD_NodeClass.NODE) = S3.GetStartEndNodes(NN, NV, WP, P3.WaleSegments, True)
            ' AngWaler follows S3's own direction, so reversing S3's nodes would turn every weld
            ' path by 180°.
            Dim AngWaler As Double = FindAnglefromX(NCorn(0), NCorn(1))
            ' v.AngHOR is treated as degrees here. Example: 30 gives about 0.5236 rad.
            Dim AngDIF As Double = v.AngHOR * PI / 180
            Dim NSTR As MOD_NodeClass.NODE = ReturnReferenceNodeWaleToWale(v, S3, W, MyI, NN, NV, WP, WLS, P3)
            ' The welds on v must already carry their SideIndex, t and L values, for example from
            ' SetRecommendedWeldsOnCornerWaler. Otherwise their paths stay empty.
            SetWeldDrawingPathsPlanWaler(v, S3, AngDIF, MyI, AngWaler, NSTR, P3)
        End Sub

    End Class


End Module
End Namespace
