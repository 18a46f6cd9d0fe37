' Geometry, weight and result helpers for a 3D strut that runs between nodes N1 and N2 of the
' shared node list, where either end may instead sit on a wale at a set offset along it. When
' UseWaleN1 or UseWaleN2 is set, that end point is moved along its wale by OFFset1 or OFFset2. The
' distance between the two end points then feeds the length, net-length and weight methods.
' Per-stage results live in MySupport, whose arrays are walked up to the upper bound of IsActive.
' PerformStructuralChecks fills each active stage's XML log and checks, then SetMaxMinStressChecks
' reduces them to the maxima that the colour and maximum-force functions read. StrutSectionType
' picks which section list (Struts, HydraulicStruts, TimberStrutSections or Slabs) SP_Index points
' into.
Namespace DEEPEX2014
Partial Module MOD_Struts3D

    Partial Public Class Strut3DD

        ''' <summary>
        ''' Returns the base point of one strut end: the start end when OptStartPT is True,
        ''' otherwise the end end. On a wale end, the offset is measured from whichever wale end the
        ''' strut node matches and then placed between SNN(0) and SNN(1). Example: wale length 10
        ''' and offset 2; if the strut node is the wale's start node then dL = 2, otherwise dL = 10
        ''' - 2 = 8. Ends not on a wale clone the plain strut node.
        ''' </summary>
        Public Function GetBaseNodeAtWaler(ByRef W As WaleSegment, ByVal OptStartPT As Boolean, ByRef NN As List(Of MOD_NodeClass.NODE), ByRef NV As List(Of MOD_Draw2DPlan.NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment)) As MOD_NodeClass.NODE
            ' Ltot is needed only to mirror the offset when the strut node is the far end of the
            ' wale.
            Dim Ltot As Double = W.ReturnLength(NN, NV, WP, WLS, False)
            Dim NewB As New MOD_NodeClass.NODE(False)
            Dim dL As Double
            Dim SNN = W.GetStartEndNodes(NN, NV, WP, WLS, False)
            Dim N As Integer
            If OptStartPT Then
                If UseWaleN1 Then
                    N = W.GetStartNodeIndex(WP(W.WP_Index).SEGS(W.WS_Index))
                    If N1 = N Then
                        dL = OFFset1
                    Else
                        dL = Ltot - OFFset1
                    End If

                    Mod_Math.Find_NodeBetweenNodes(SNN(0), SNN(1), dL, NewB, False)

                Else
                    NewB = NN(N1).Clone(False)
                End If
            Else
                If UseWaleN2 Then
                    N = W.GetStartNodeIndex(WP(W.WP_Index).SEGS(W.WS_Index))
                    If N2 = N Then
                        dL = OFFset2
                    Else
                        dL = Ltot - OFFset2
                    End If

                    Mod_Math.Find_NodeBetweenNodes(SNN(0), SNN(1), dL, NewB, False)

                Else
                    NewB = NN(N2).Clone(False)
                End If
            End If
            ' Z is overwritten in every branch, including the cloned-node branches, so the
            ' returned point always sits at the wale's level.
            NewB.Z = W.Z
            Return NewB

        End Function

        ''' <summary>
        ''' ReDim without Preserve discards old values, so M, FxEND and FxST restart at zero with
        ''' indices 0 to nST, which is nST + 1 stages.
        ''' </summary>
        Sub Reset_Support_Results(ByVal nST As Integer)
            Call MOD_Supports.Redim_Support_Nstages(MySupport, nST, 0)

            ReDim MySupport.M(nST)
            ReDim MySupport.FxEND(nST)
            ReDim MySupport.FxST(nST)

        End Sub

        ''' <summary>
        ''' Fx for each stage is the larger magnitude of the two end reactions. Example: FxST = -30
        ''' and FxEND = 25 give Fx = 30. The loop bound comes from IsActive, so the MySupport arrays
        ''' must reach at least that index.
        ''' </summary>
        Sub Pass_Fx_AndMaxMinVals(Optional ByVal PassToEndReactions As Boolean = False)
            Dim i As Integer
            For i = 0 To IsActive.GetUpperBound(0)
                MySupport.Fx(i) = Math.Max(Math.Abs(MySupport.FxST(i)), Math.Abs(MySupport.FxEND(i)))
            Next

            ' Both ends are overwritten with the positive envelope value, so the original signs
            ' and any difference between the ends are lost.
            If PassToEndReactions Then
                For i = 0 To IsActive.GetUpperBound(0)
                    MySupport.FxST(i) = MySupport.Fx(i)
                    MySupport.FxEND(i) = MySupport.Fx(i)
                Next
            End If

        End Sub

        ''' <summary>
        ''' The result starts at the Double default of 0, so negative Fx values never raise it. Any
        ''' error, such as Fx being Nothing, jumps to err_ and returns the maximum reached so far.
        ''' </summary>
        Function Return_MaxFX() As Double
            Dim i As Integer
            On Error GoTo err_
            For i = 0 To MySupport.Fx.GetUpperBound(0)
                Return_MaxFX = Math.Max(Return_MaxFX, MySupport.Fx(i))
            Next

err_:
        End Function

        ''' <summary>
        ''' Maximum Fx over a list of struts, or 0 for a Nothing or empty list.
        ''' </summary>
        Shared Function Return_MaxFX(ByRef S3 As List(Of Strut3DD)) As Double
            Dim V As Double, i As Integer
            If Not S3 Is Nothing Then
                For i = 0 To S3.Count - 1
                    V = S3(i).Return_MaxFX
                    ' NaN is skipped because Math.Max returns NaN when either argument is NaN,
                    ' which would spoil the running maximum for every later strut.
                    If Not Double.IsNaN(V) Then Return_MaxFX = Math.Max(Return_MaxFX, V)
                Next
            End If
        End Function

        ''' <summary>
        ''' Straight 3D distance between the two strut end points, after each wale end has been
        ''' moved along its wale by its offset. Any exception is swallowed and the function returns
        ''' its default of 0.
        ''' </summary>
        Public Function Return_NetLength(ByRef NN As List(Of MOD_NodeClass.NODE), ByRef MyI As ProjectInformation, ByRef BETA As Double, ByRef C_Off As Double, ByRef AutoC_off As Boolean, ByRef WLS As List(Of WaleSegment), ByRef P3 As Project3D_Deep) As Double
            Dim i As Integer
            Dim NN1, NN2 As New MOD_NodeClass.NODE(False)
            Dim L1, L2, Xc, Yc, dX, dY As Double
            Dim Anglestrut, Anglewalenode1, Anglewalenode2 As Double
            Dim WN1, WN2 As New MOD_NodeClass.NODE(False)      'wale nodes (connection to bracing line is considered)
            Dim wNODE1, wNODE2 As Integer
            Dim LWALE1, LWALE2 As Double
            Try
                i = SP_Index
                NN1 = NN(N1).Clone(False)
                NN2 = NN(N2).Clone(False)

                L1 = 0.0
                L2 = 0.0
                LWALE1 = 0.0
                LWALE2 = 0.0
                ' Offsets apply only to ends on a wale; plain node ends keep their NN coordinates.
                If UseWaleN1 Then LWALE1 = OFFset1
                If UseWaleN2 Then LWALE2 = OFFset2

                If UseWaleN1 Then
                    ' For wales connected to a bracing line, the ends come from GetStartEndNodes
                    ' and are ordered so that WN1 is the end matching the strut node. With any
                    ' count other than two, WN1 and WN2 keep their earlier values.
                    If WLS(WL1_Index).ConnectToBracingLine Then

                        Dim N_WN1_WN2 = WLS(WL1_Index).GetStartEndNodes(NN, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, False)
                        If N_WN1_WN2.Count = 2 Then
                            If N1 = WLS(WL1_Index).N1 Then
                                WN1 = N_WN1_WN2(0).Clone(False)
                                WN2 = N_WN1_WN2(1).Clone(False)
                            Else
                                WN1 = N_WN1_WN2(1).Clone(False)
                                WN2 = N_WN1_WN2(0).Clone(False)
                            End If
                        End If
                    Else


                        ' wNODE1 becomes the wale node that the strut's N1 sits on. WN1 is set to
                        ' that node and WN2 to the far end, so the direction below points away
                        ' from the strut's wale end.
                        If N1 = WLS(WL1_Index).N1 Then
                            wNODE1 = WLS(WL1_Index).N1
                        Else : wNODE1 = WLS(WL1_Index).N2
                        End If

                        If wNODE1 = WLS(WL1_Index).N1 Then
                            WN1 = NN(WLS(WL1_Index).N1).Clone(False)
                            WN2 = NN(WLS(WL1_Index).N2).Clone(False)
                        Else
                            WN1 = NN(WLS(WL1_Index).N2).Clone(False)
                            WN2 = NN(WLS(WL1_Index).N1).Clone(False)
                        End If

                    End If
                    ' L1 is the 3D wale length, but only its plan components step the point.
                    ' Example: WN1 = (0,0,0) and WN2 = (6,8,0) give L1 = 10, dX = 0.6 and dY =
                    ' 0.8, so an offset of 2 puts NN1 at (1.2,1.6). A zero-length wale divides 0
                    ' by 0, which gives NaN in Double arithmetic rather than an exception.
                    L1 = Math.Sqrt((WN2.X - WN1.X) ^ 2 + (WN2.Y - WN1.Y) ^ 2 + (WN2.Z - WN1.Z) ^ 2)
                    dX = (WN2.X - WN1.X) / L1
                    dY = (WN2.Y - WN1.Y) / L1
                    NN1.X = WN1.X + LWALE1 * dX
                    NN1.Y = WN1.Y + LWALE1 * dY
                    NN1.Z = WLS(WL1_Index).Z
                End If

                If UseWaleN2 Then
                    ' Second end, mirrored from the first: the direction runs from the wale node
                    ' that the strut's N2 sits on toward the far end, and the point takes the
                    ' wale's Z.
                    If WLS(WL2_Index).ConnectToBracingLine Then

                        Dim N_WN1_WN2 = WLS(WL2_Index).GetStartEndNodes(NN, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, False)
                        If N_WN1_WN2.Count = 2 Then
                            If N2 = WLS(WL2_Index).N1 Then
                                WN1 = N_WN1_WN2(0).Clone(False)
                                WN2 = N_WN1_WN2(1).Clone(False)
                            Else
                                WN1 = N_WN1_WN2(1).Clone(False)
                                WN2 = N_WN1_WN2(0).Clone(False)
                            End If
                        End If

                    Else
                        If N2 = WLS(WL2_Index).N1 Then
                            wNODE2 = WLS(WL2_Index).N1
                        Else : wNODE2 = WLS(WL2_Index).N2
                        End If

                        If wNODE2 = WLS(WL2_Index).N1 Then
                            WN1 = NN(WLS(WL2_Index).N1).Clone(False)
                            WN2 = NN(WLS(WL2_Index).N2).Clone(False)
                        Else
                            WN1 = NN(WLS(WL2_Index).N2).Clone(False)
                            WN2 = NN(WLS(WL2_Index).N1).Clone(False)
                        End If
                    End If

                    L2 = Math.Sqrt((WN2.X - WN1.X) ^ 2 + (WN2.Y - WN1.Y) ^ 2 + (WN2.Z - WN1.Z) ^ 2)
                    dX = (WN2.X - WN1.X) / L2
                    dY = (WN2.Y - WN1.Y) / L2
                    NN2.X = WN1.X + LWALE2 * dX
                    NN2.Y = WN1.Y + LWALE2 * dY
                    NN2.Z = WLS(WL2_Index).Z
                End If


                'angle of strut respect nodes
                If UseWaleN1 Then
                    Anglestrut = Mod_Math.FindAngle_From3Points(NN1.X, NN1.Y, NN2.X, NN2.Y, NN(wNODE1).X, NN(wNODE1).Y) * 180.0 / Math.PI
                    Anglestrut -= 90
                End If

                If UseWaleN2 Then
                    Anglewalenode1 = Mod_Math.FindAngle_From3Points(NN2.X, NN2.Y, NN1.X, NN1.Y, NN(wNODE2).X, NN(wNODE2).Y) * 180.0 / Math.PI
                    Anglewalenode1 -= 90
                End If

                ' The result uses all three coordinates, so a height difference between the two
                ' wale levels lengthens it.
                Return_NetLength = Math.Sqrt((NN2.X - NN1.X) ^ 2 + (NN2.Y - NN1.Y) ^ 2 + (NN2.Z - NN1.Z) ^ 2)

            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Same end points as Return_NetLength, except that wale ends are always taken from the
        ''' wale's own N1/N2 nodes. Each wale end is then pushed perpendicular to the wale, in plan,
        ''' by the wale plan width. Two connector lengths are then taken off the
        ''' result. Any exception returns 0.
        ''' </summary>
        Function Return_NetLengthMinusWalersAndConnectors(ByRef NN As List(Of MOD_NodeClass.NODE), ByRef MyI As ProjectInformation, ByRef BETA As Double, ByRef C_Off As Double, ByRef AutoC_off As Boolean, ByRef WLS As List(Of WaleSegment), ByRef Lconnector As Double, ByRef P3 As Project3D_Deep) As Double
            ' Locals mirror Return_NetLength. The extra wdirection, anglewleg and lw values drive
            ' the sideways push by the wale width.
            Dim i As Integer
            Dim NN1, NN2 As New MOD_NodeClass.NODE(False)
            Dim L1, L2, Xc, Yc, dX, dY As Double
            Dim Anglestrut, Anglewalenode1, Anglewalenode2 As Double
            Dim WN1, WN2 As New MOD_NodeClass.NODE(False)
            Dim wNODE1, wNODE2 As Integer
            Dim LWALE1, LWALE2 As Double
            Dim wdirection1 As Integer = 1
            Dim wdirection2 As Integer = 1
            Dim anglewleg1, anglewleg2 As Double
            Dim lw1, lw2 As Double

            Try
                i = SP_Index
                NN1 = NN(N1).Clone(False)
                NN2 = NN(N2).Clone(False)

                L1 = 0.0
                L2 = 0.0
                LWALE1 = 0.0
                LWALE2 = 0.0
                If UseWaleN1 Then LWALE1 = OFFset1
                If UseWaleN2 Then LWALE2 = OFFset2

                If UseWaleN1 Then

                    ' wdirection1 is -1 when the strut sits on the wale's own N1 and +1 otherwise.
                    ' Because WN1 to WN2 also flips between the two cases, both cases push to the
                    ' same side of the wale, judged along its N1 to N2 direction.
                    If N1 = WLS(WL1_Index).N1 Then
                        wNODE1 = WLS(WL1_Index).N1
                        wdirection1 = -1
                    Else : wNODE1 = WLS(WL1_Index).N2
                    End If

                    If wNODE1 = WLS(WL1_Index).N1 Then
                        WN1 = NN(WLS(WL1_Index).N1).Clone(False)
                        WN2 = NN(WLS(WL1_Index).N2).Clone(False)
                    Else
                        WN1 = NN(WLS(WL1_Index).N2).Clone(False)
                        WN2 = NN(WLS(WL1_Index).N1).Clone(False)
                    End If

                    L1 = Math.Sqrt((WN2.X - WN1.X) ^ 2 + (WN2.Y - WN1.Y) ^ 2 + (WN2.Z - WN1.Z) ^ 2)
                    ' Angle of the wale direction from WN1 to WN2, relative to the X axis; it is
                    ' rotated by a quarter turn below to get the perpendicular.
                    anglewleg1 = Mod_Math.FindAnglefromX(WN1, WN2)
                    dX = (WN2.X - WN1.X) / L1
                    dY = (WN2.Y - WN1.Y) / L1
                    NN1.X = WN1.X + LWALE1 * dX
                    NN1.Y = WN1.Y + LWALE1 * dY
                    NN1.Z = WLS(WL1_Index).Z
                End If

                If UseWaleN2 Then

                    If N2 = WLS(WL2_Index).N1 Then
                        wNODE2 = WLS(WL2_Index).N1
                        wdirection2 = -1
                    Else : wNODE2 = WLS(WL2_Index).N2
                    End If

                    If wNODE2 = WLS(WL2_Index).N1 Then
                        WN1 = NN(WLS(WL2_Index).N1).Clone(False)
                        WN2 = NN(WLS(WL2_Index).N2).Clone(False)
                    Else
                        WN1 = NN(WLS(WL2_Index).N2).Clone(False)
                        WN2 = NN(WLS(WL2_Index).N1).Clone(False)
                    End If

                    L2 = Math.Sqrt((WN2.X - WN1.X) ^ 2 + (WN2.Y - WN1.Y) ^ 2 + (WN2.Z - WN1.Z) ^ 2)
                    anglewleg2 = Mod_Math.FindAnglefromX(WN1, WN2)
                    dX = (WN2.X - WN1.X) / L2
                    dY = (WN2.Y - WN1.Y) / L2
                    NN2.X = WN1.X + LWALE2 * dX
                    NN2.Y = WN1.Y + LWALE2 * dY
                    NN2.Z = WLS(WL2_Index).Z
                End If


                'angle of strut respect nodes
                If UseWaleN1 Then
                    Anglestrut = Mod_Math.FindAngle_From3Points(NN1.X, NN1.Y, NN2.X, NN2.Y, NN(wNODE1).X, NN(wNODE1).Y) * 180.0 / Math.PI
                    ' Plan width of the wale, scaled by ConvDX into drawing units before it is
                    ' used as a distance.
                    lw1 = WLS(WL1_Index).WaleSegment_PlanWidth(P3.WaleSections, P3.DesignSections, P3.WallPerimeters, P3.HydraulicWalers, P3.TimberWalerSections, P3) * P3.GeneralInfo.ConvDX
                    ' Example: a wale running along +X (angle 0) with wdirection1 = -1 gives an
                    ' angle of -PI/2, so NN1 moves by lw1 in the -Y direction.
                    anglewleg1 += wdirection1 * Math.PI / 2.0
                    NN1.X += lw1 * Math.Cos(anglewleg1)
                    NN1.Y += lw1 * Math.Sin(anglewleg1)
                    Anglestrut -= 90
                End If

                If UseWaleN2 Then

                    Anglewalenode1 = Mod_Math.FindAngle_From3Points(NN2.X, NN2.Y, NN1.X, NN1.Y, NN(wNODE2).X, NN(wNODE2).Y) * 180.0 / Math.PI
                    lw2 = WLS(WL2_Index).WaleSegment_PlanWidth(P3.WaleSections, P3.DesignSections, P3.WallPerimeters, P3.HydraulicWalers, P3.TimberWalerSections, P3) * P3.GeneralInfo.ConvDX
                    anglewleg2 += wdirection2 * Math.PI / 2.0
                    NN2.X += lw2 * Math.Cos(anglewleg2)
                    NN2.Y += lw2 * Math.Sin(anglewleg2)

                    Anglewalenode1 -= 90
                End If

                Return_NetLengthMinusWalersAndConnectors = Math.Sqrt((NN2.X - NN1.X) ^ 2 + (NN2.Y - NN1.Y) ^ 2 + (NN2.Z - NN1.Z) ^ 2)
                ' Two connector lengths are always subtracted, even when neither end sits on a
                ' wale.
                Return_NetLengthMinusWalersAndConnectors -= Lconnector * 2

            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Length comes from MySupport.Lfree once a support exists, otherwise from the end-node
        ''' geometry. A StrutSectionType outside 0 to 3 returns 0.
        ''' </summary>
        Function Return_Weight(ByRef P3 As Project3D_Deep) As Double
            Dim W As Double
            Dim Ltot As Double
            If MySupport Is Nothing Then
                Ltot = Return_Length(P3)
            Else
                Ltot = MySupport.Lfree
            End If

            Select Case StrutSectionType
                Case 0
                    Return_Weight = Return_Weight(P3.GeneralInfo, P3.Struts(SP_Index), Ltot)
                Case 1
                    Return_Weight = Return_Weight(P3.GeneralInfo, P3.HydraulicStruts(SP_Index).MainStrutSection, Ltot)
                Case 2
                    Return_Weight = Ltot * P3.TimberStrutSections(SP_Index).GetWeight(P3.Timber, P3.GeneralInfo)
                Case 3
                    Return_Weight = Ltot * P3.Slabs(SP_Index).W

            End Select
        End Function

        ''' <summary>
        ''' Weight is length times section area times ConvDX squared (the factor is squared because
        ''' it scales an area) times Density. Density is 7.85, or 0.245 when UnitSystem is 1.
        ''' Example: Ltot = 5 and a converted area of 0.01 give 5 x 0.01 x 7.85 = 0.3925, doubled to
        ''' 0.785 for a double member.
        ''' </summary>
        Function Return_Weight(ByRef MyI As ProjectInformation, ByRef STR1 As Strut, ByRef Ltot As Double) As Double
            Dim Density As Double
            Density = 7.85
            If MyI.UnitSystem = 1 Then         '1=imperial
                Density = 0.245
            End If

            Return_Weight = Ltot * STR1.BM.A * (MyI.ConvDX ^ 2) * Density
            If STR1.IsDoubleMember Then Return_Weight *= 2

        End Function


        ''' <summary>
        ''' Unlike Return_Weight, an Lfree of zero also falls back to the geometric length. The
        ''' result is Ltot times a weight per unit length taken from the section.
        ''' </summary>
        Function Return_Weight_ForceUnits(ByRef p3 As Project3D_Deep) As Double

            Dim w As Double
            Dim Ltot As Double
            If MySupport IsNot Nothing Then
                Ltot = MySupport.Lfree
                If Ltot = 0 Then Ltot = Return_Length(p3)
            Else
                Ltot = Return_Length(p3)
            End If

            ' Steel weights are doubled for double members, and steel and hydraulic weights pass
            ' through ConvWLtoF. Timber and slab weights are used as returned. Example: BM.W =
            ' 0.5, a double member and ConvWLtoF = 1 give w = 1.0, so a strut 6 long weighs 6.
            Select Case StrutSectionType
                Case 0
                    w = p3.Struts(SP_Index).BM.W
                    If p3.Struts(SP_Index).IsDoubleMember Then
                        w *= 2
                    End If
                    w *= p3.GeneralInfo.ConvWLtoF
                Case 1
                    w = p3.HydraulicStruts(SP_Index).MainStrutSection.BM.W
                    w *= p3.GeneralInfo.ConvWLtoF
                Case 2

                    w = p3.TimberStrutSections(SP_Index).GetWeight(p3.Timber, p3.GeneralInfo)

                Case 3
                    w = p3.Slabs(SP_Index).W

            End Select
            Return_Weight_ForceUnits = Ltot * w
        End Function

        ''' <summary>
        ''' Same per-length weight as Return_Weight_ForceUnits without multiplying by length. Any
        ''' other StrutSectionType gives 0.
        ''' </summary>
        Function Return_Weight_perunitlength_ForceUnits(ByRef p3 As Project3D_Deep) As Double

            Dim w As Double

            Select Case StrutSectionType
                Case 0
                    w = p3.Struts(SP_Index).BM.W
                    If p3.Struts(SP_Index).IsDoubleMember Then
                        w *= 2
                    End If
                    w *= p3.GeneralInfo.ConvWLtoF
                Case 1
                    w = p3.HydraulicStruts(SP_Index).MainStrutSection.BM.W
                    w *= p3.GeneralInfo.ConvWLtoF
                Case 2

                    w = p3.TimberStrutSections(SP_Index).GetWeight(p3.Timber, p3.GeneralInfo)

                Case 3
                    w = p3.Slabs(SP_Index).W

            End Select
            Return_Weight_perunitlength_ForceUnits = w
        End Function
        Public Function Return_Length(ByRef P3 As Project3D_Deep) As Double
            ' This length uses full 3D distance, unlike the plan-only Lfree set in the per-stage
            ' checks.
            Dim ST_ENDNodes = GetStartEndNodes(0, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3, False, False)
            Return_Length = Mod_Math.Node_Distance(ST_ENDNodes(0), ST_ENDNodes(1))
        End Function

        ''' <summary>
        ''' Runs the stage checks for every active stage. When IsCalculated is given, only flagged
        ''' stages are redone, and Preserve keeps the XML logs of stages that are skipped.
        ''' </summary>
        Public Sub PerformStructuralChecks(ByRef DS As DesignSection, ByRef MyIndex As Integer, ByRef P3 As Project3D_Deep, Optional IsCalculated As List(Of Boolean) = Nothing)
            Dim Fs_Str As Double = 1.0
            Dim S_Cst_Use As Boolean
            Dim i As Integer
            Dim Cst As New MOD_SoilCodes.General_SoilCode()
            Dim Ustage As Integer
            Call MOD_SoilCodes.Reset_SoilCode(Cst)
            If IsCalculated Is Nothing Then
                ReDim MySupport.MyXML(IsActive.GetUpperBound(0))
            Else
                ReDim Preserve MySupport.MyXML(IsActive.GetUpperBound(0))
            End If

            ' Runs once, before any stage is checked.
            Call SetSupportUnbracedLengthsForLengthPoints()

            If IsCalculated Is Nothing Then
                For i = 0 To IsActive.GetUpperBound(0)
                    If IsActive(i) Then

                        S_Cst_Use = False
                        ' Ustage clamps the stage so that DS.Staging(0).S is indexed no higher
                        ' than GetNumberOfStages().
                        Ustage = Math.Min(i, DS.GetNumberOfStages())
                        If DS.Staging(0).S(0).UseMultipleCodes Or DS.Staging(0).S(Ustage).SoilCode_Use Then
                            Dim HH = DS.Return_CurrentUserSoilCode
                            DS.Return_TempUserCode(Ustage, HH, Cst)
                            S_Cst_Use = Cst.S(0).UseWallFS
                            ' S_Cst_Use is reset for each stage but Fs_Str is not, so a stage
                            ' without a user code keeps the factor found for an earlier stage. A
                            ' non-positive factor is replaced by 1.0.
                            Fs_Str = Cst.S(0).F_Wall
                            If Fs_Str <= 0.0 Then Fs_Str = 1.0
                        End If

                        ' A fresh result object per checked stage means the stage overload writes
                        ' its log into an empty record.
                        MySupport.MyXML(i) = New MOD_XmlResults.MyXML_Result()

                        PerformStructuralChecks(i, DS, MyIndex, S_Cst_Use, Fs_Str, P3)
                    End If

                Next
            Else  'to speed up calcd results for updated envelopes

                Dim Ncalc As Integer = IsCalculated.Count - 1
                Dim j As Integer
                For i = 0 To IsActive.GetUpperBound(0)
                    ' Stages past the end of IsCalculated reuse its last flag. Example: with three
                    ' flags, stage 5 reads IsCalculated(2).
                    j = Math.Min(i, Ncalc)
                    If IsActive(i) And IsCalculated(j) Then

                        S_Cst_Use = False
                        Ustage = Math.Min(i, DS.GetNumberOfStages())
                        If DS.Staging(0).S(0).UseMultipleCodes Or DS.Staging(0).S(Ustage).SoilCode_Use Then
                            Dim HH = DS.Return_CurrentUserSoilCode
                            DS.Return_TempUserCode(Ustage, HH, Cst)
                            S_Cst_Use = Cst.S(0).UseWallFS
                            Fs_Str = Cst.S(0).F_Wall
                            If Fs_Str <= 0.0 Then Fs_Str = 1.0
                        End If
                        MySupport.MyXML(i) = New MOD_XmlResults.MyXML_Result()
                        PerformStructuralChecks(i, DS, MyIndex, S_Cst_Use, Fs_Str, P3)
                    End If
                Next


            End If

            ' The maxima are taken over all stages, including ones that were not recalculated this
            ' time.
            SetMaxMinStressChecks()

        End Sub

        ''' <summary>
        ''' Checks one stage by one of three paths: loads from 3D FEM results when present, the
        ''' combined splay set when splays are connected, or otherwise a simple strut whose free
        ''' length is its plan length.
        ''' </summary>
        Sub PerformStructuralChecks(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef MyIndex As Integer, ByVal UseDA_FS_STR As Boolean, ByVal MyDesignApproachFSTR As Double, ByRef P3 As Project3D_Deep)
            Dim mysup As New MOD_Supports.Support_New
            Dim myBeamCHecks As List(Of MOD_SteelBeams.Beam_Check)
            Dim myBeamLoads As List(Of MOD_Loads.BeamLoad)
            MySupport.Index = SP_Index
            Dim MyO = MySupport.MyXML(MyN)
            MyO.Add_SimpleText("Calculations for 3D strut " & Name & ", for stage " & MyN)
            MySupport.StrutSectionType = StrutSectionType

            If Has3FEMresults(MyN) Then
                ' NN clamps the stage into the IsActive range before testing it.
                Dim NN As Integer = Math.Min(MyN, IsActive.GetUpperBound(0))

                If IsActive(NN) Then

                    MyO = MySupport.MyXML(MyN)
                    MyO.Add_SimpleText("Calculations for 3D strut " & Name & ", for stage " & MyN & " with loads from 3D FEM")

                    myBeamCHecks = New List(Of MOD_SteelBeams.Beam_Check)
                    myBeamLoads = New List(Of MOD_Loads.BeamLoad)

                    myBeamCHecks = SetBeamChecksFor3DFEM(P3, MyIndex, MyN)
                    myBeamLoads = SetBeamLoadsFor3DFEM(P3, MyIndex, MyN)

                    mysup.PerformStrutSTRchecks(MySupport, MyN, MyIndex, DS, UseDA_FS_STR, MyDesignApproachFSTR, myBeamCHecks, myBeamLoads, P3)

                End If

            Else
                If SplaysAreConnected(MyN, P3.Struts3D) Then
                    myBeamCHecks = New List(Of MOD_SteelBeams.Beam_Check)
                    myBeamLoads = New List(Of MOD_Loads.BeamLoad)

                    ' Fills myBeamCHecks and myBeamLoads for the whole connected splay arrangement
                    ' before the same strut check runs.
                    SetupSplayedStrutBeamChecksCompleteLoad(MyN, P3.Struts3D, P3.NODES, DS.ProjectInfo, P3.WallPerimeters, P3.WaleSegments, myBeamCHecks, myBeamLoads, P3)
                    mysup.PerformStrutSTRchecks(MySupport, MyN, MyIndex, DS, UseDA_FS_STR, MyDesignApproachFSTR, myBeamCHecks, myBeamLoads, P3)

                Else

                    Dim PT1 As New MOD_NodeClass.NODE(False)
                    Dim pT2 As New MOD_NodeClass.NODE(False)


                    Dim Zt1, Zt2 As Double
                    Call SetStartAndEndNodes(PT1, pT2, P3.NODES, Zt1, Zt2, P3.WallPerimeters, P3.WaleSegments, False, P3, False, False)

                    ' Plan distance only, ignoring Z. Return_Weight and Return_Weight_ForceUnits
                    ' later read this Lfree.
                    MySupport.Lfree = Mod_Math.Node_DistancePlan(PT1, pT2)

                    mysup.PerformStrutSTRchecks(MySupport, MyN, MyIndex, DS, UseDA_FS_STR, MyDesignApproachFSTR, P3)
                End If

            End If

        End Sub

        ''' <summary>
        ''' The maxima start at 0, so negative or missing checks leave 0 and an index of 0. The
        ''' index moves only on a strictly larger value, so ties keep the earliest stage. Example:
        ''' checks 0.4, 0.9 and 0.9 record stage 1.
        ''' </summary>
        Sub SetMaxMinStressChecks()
            'global checks
            Dim maxstr, MaxStrCHK As Double
            Dim maxstrSTR, maxstrGEO As Double
            Dim i As Integer
            Dim maxchkindex As Integer = 0
            For i = 0 To IsActive.GetUpperBound(0)
                If MySupport.StressCheck(i) > maxstr Then
                    maxchkindex = i
                End If
                maxstr = Math.Max(MySupport.StressCheck(i), maxstr)
                maxstrSTR = Math.Max(MySupport.StressCheckSTR(i), maxstrSTR)
                maxstrGEO = Math.Max(MySupport.StressCheckSTR(i), maxstrGEO)
            Next
            MySupport.iSTmaxCHK = maxchkindex
            MySupport.StressCheckMax = maxstr
            MySupport.StressCheckMaxSTR = maxstrSTR
            MySupport.StressCheckMaxGEO = maxstrGEO

        End Sub

        ''' <summary>
        ''' Chooses a base colour by section type, with White for black-and-white drawing. Index 25
        ''' of MyDrawMyResults switches stress colouring on. ResultOption is 0 for the stage, 1 for
        ''' envelopes, and 2 for global envelopes, which overrides 1.
        ''' </summary>
        Public Function Return_StressCheckColor(ByRef MyN As Integer, ByRef MyDrawMyResults() As Boolean, ByRef OptDrawBlackWhite As Boolean, ByRef Frame3DIsCalculated As Boolean, ByRef HydraulicStruts As List(Of MOD_HydraulicStruts.HydraulicStrut)) As Drawing.Color
            Dim IsCalcolatedEnvelope As Integer = 0
            Dim ShowStressCheckB As Boolean
            Select Case StrutSectionType
                Case 1              'hydraulic struts
                    Return_StressCheckColor = HydraulicStruts(SP_Index).MainStrutSection.MyColor
                Case 0                   'ds
                    Return_StressCheckColor = Color.Crimson
                Case 2
                    Return_StressCheckColor = Color.BurlyWood
            End Select
            If OptDrawBlackWhite Then
                Return_StressCheckColor = Drawing.Color.White
            End If


            Try : ShowStressCheckB = False
                If Not MyDrawMyResults(25) Then  'dont show check
                ElseIf Frame3DIsCalculated Then
                    ShowStressCheckB = True

                    If MOD_DrawDeepEX2D.Show_Envelopes Then IsCalcolatedEnvelope = 1
                    If MOD_DrawDeepEX2D.Show_GlobalEnvelopes Then
                        IsCalcolatedEnvelope = 2
                    End If

                End If

                ' This call's result replaces the colour picked above; it is Crimson or White
                ' unless a stress colour applies.
                Return_StressCheckColor = Return_StressCheckColor(MyN, ShowStressCheckB, IsCalcolatedEnvelope, OptDrawBlackWhite, Frame3DIsCalculated)
            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' The stage is clamped to the IsActive range before the support colour is looked up.
        ''' Stress colours need both a calculated frame and ShowStressCheckB.
        ''' </summary>
        Public Function Return_StressCheckColor(ByRef MyN As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef OptDrawBlackWhite As Boolean, ByRef Frame3DIsCalculated As Boolean) As Drawing.Color

            Return_StressCheckColor = Color.Crimson
            If OptDrawBlackWhite Then
                Return_StressCheckColor = Drawing.Color.White
            End If

            If Frame3DIsCalculated And ShowStressCheckB Then
                Return_StressCheckColor = DrawDeepEX2D.SupportStressColor(MySupport, Math.Min(MyN, IsActive.GetUpperBound(0)), 0, ResultOptionB)
            End If
        End Function

        ''' <summary>
        ''' Service codes return 1.0. Otherwise the stage's own wall factor applies when UseWallFS
        ''' is set, and a user soil code's factor replaces it when that code enables it. Example: a
        ''' stage factor of 1.2 and a code with F_Wall = 1.35 give 1.35; a code F_Wall of 0 becomes
        ''' 1.0.
        ''' </summary>
        Function Return_STR_SafetyFactor(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyC As MOD_SteelCodes.Steel_Code) As Double
            Return_STR_SafetyFactor = 1.0

            If MyC.IsService Then
            Else
                Dim F_STR_WALE As Double = 1.0
                Dim Use_DA_FS_STR As Boolean
                Dim MyDesignApproachFSTR As Double

                Dim S_Cst_Use As Boolean

                Dim Cst As New MOD_SoilCodes.General_SoilCode()
                Dim Ustage As Integer
                Call MOD_SoilCodes.Reset_SoilCode(Cst)


                ' Ustage uses the same stage clamp as PerformStructuralChecks, so both read the
                ' same staging entry.
                Ustage = Math.Min(MyN, DS.GetNumberOfStages())
                If DS.Staging(0).S(Ustage).UseWallFS Then Return_STR_SafetyFactor = DS.Staging(0).S(Ustage).FS_STR_Wall
                If DS.Staging(0).S(0).UseMultipleCodes Or DS.Staging(0).S(Ustage).SoilCode_Use Then
                    Dim HH = DS.Return_CurrentUserSoilCode
                    DS.Return_TempUserCode(Ustage, HH, Cst)
                    S_Cst_Use = Cst.S(0).UseWallFS
                    F_STR_WALE = Cst.S(0).F_Wall
                    If F_STR_WALE <= 0.0 Then F_STR_WALE = 1.0

                    If S_Cst_Use Then Return_STR_SafetyFactor = F_STR_WALE
                End If

            End If

        End Function


    End Class

End Module
End Namespace
