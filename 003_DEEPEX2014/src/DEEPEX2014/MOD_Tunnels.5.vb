' Handles stage-dependent behaviour for one tunnel: it picks which stored property entry applies
' at a given stage, turns those entries into per-stage stiffness multipliers (also reduced for
' fire exposure), and draws per-stage results and labels on a Graphics surface. The lookups scan
' StageParam, ConsolidationParam or StiffnessParam for the entry with the highest stage number at
' or below the requested stage. Drawing starts in Draw_AnalysisResults, which visits each segment
' active at stage MyN. Draw_AnalysisResultsSegmentI then sets a scale for each result type and
' calls a Draw_* routine. That routine copies column MyN of the matching TunnelResults(segid)
' array into value arrays and passes them to the Draw_Along_PointsTun routines.
Namespace DEEPEX2014
Partial Module MOD_Tunnels

    Partial Public Class TunnelInstance

        ''' <summary>
        ''' Removes entries until no two share both MyN and ModelArea, keeping the earliest one of
        ''' each pair. After each removal the scan restarts from the start, because RemoveAt shifts
        ''' later indices. Example: (1,A),(2,A),(1,A) loses its third entry, the next pass finds no
        ''' match, and Exit Do ends the loop. A list of zero or one entry is left untouched.
        ''' </summary>
        Public Sub RemoveDuplicateStageParameters()
            ' A Count of 1 or less cannot hold a duplicate, so the loop is skipped entirely.
            Do While StageParam.Count > 1
                For i = 0 To StageParam.Count - 2
                    For j = i + 1 To StageParam.Count - 1
                        If StageParam(i).MyN = StageParam(j).MyN And StageParam(i).ModelArea = StageParam(j).ModelArea Then
                            StageParam.RemoveAt(j)
                            ' Restarting the outer Do begins the search again from i = 0 against
                            ' the shortened list; the For bounds would otherwise be stale.
                            Continue Do
                        End If
                    Next j
                Next i
                ' Reached only after a full pass found no duplicate pair.
                Exit Do
            Loop
        End Sub

        ''' <summary>
        ''' Returns the first StageParam entry whose MyN equals the stage exactly, with no fallback
        ''' to earlier stages. Unlike the other lookups here, it returns the stored entry itself and
        ''' not its Clone.
        ''' </summary>
        Public Function ReturnStagePropertiesAtStage(ByRef MyN As Integer) As TunnelInstanceStageProperties
            For Each Tip In StageParam
                If Tip.MyN = MyN Then
                    Return Tip
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Finds the volume-loss settings that apply at stage MyN. A consolidation entry with
        ''' contraction active and a nonzero SoilLossPercent at or before MyN wins outright over any
        ''' StageParam entry. Only when no such entry exists is StageParam searched the same way.
        ''' Among the candidates, the one with the largest MyN is chosen, so later stages override
        ''' earlier ones.
        ''' </summary>
        Public Function ReturnApplicableVolumeLossStageProp(ByRef MyN As Integer) As TunnelInstanceStageProperties
            Dim MyNmax As Integer = -1
            Dim IndMax As Integer = -1

            ' A missing or empty ConsolidationParam falls straight through to the StageParam
            ' search.
            If ConsolidationParam IsNot Nothing Then
                If ConsolidationParam.Count <> 0 Then
                    For i = 0 To ConsolidationParam.Count - 1
                        If ConsolidationParam(i).hasActivateContraction Then
                            ' Entries with SoilLossPercent of 0 are ignored even at later stages,
                            ' so a zero entry does not cancel an earlier nonzero loss.
                            If ConsolidationParam(i).MyN <= MyN And ConsolidationParam(i).SoilLossPercent <> 0 Then
                                If ConsolidationParam(i).MyN > MyNmax Then
                                    MyNmax = ConsolidationParam(i).MyN
                                    IndMax = i
                                End If
                            End If
                        End If
                    Next

                    ' Returning here means a StageParam entry at a later stage is never considered
                    ' once any consolidation entry qualifies.
                    If IndMax >= 0 Then Return ConsolidationParam(IndMax).Clone
                End If
            End If

            ' If this point is reached, MyNmax and IndMax are still -1, because the consolidation
            ' search either found nothing or was skipped.
            If StageParam Is Nothing Then Return Nothing
            If StageParam.Count = 0 Then Return Nothing
            For i = 0 To StageParam.Count - 1
                ' Example: entries at stages 1 (2%), 3 (0%) and 5 (1.5%) queried at stage 4 give
                ' stage 1. Stage 3 has zero loss and stage 5 is beyond the query.
                If StageParam(i).MyN <= MyN And StageParam(i).SoilLossPercent <> 0 Then
                    If StageParam(i).MyN > MyNmax Then
                        MyNmax = StageParam(i).MyN
                        IndMax = i
                    End If
                End If
            Next

            If IndMax >= 0 Then
                Return StageParam(IndMax).Clone
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Builds one multiplier per stage for stages 0 to nST inclusive, so the list holds nST + 1
        ''' values. The first pass takes the stiffness entry in force at each stage, defaulting to 1
        ''' when there is none. The second pass multiplies in a fire factor for stages whose fire
        ''' options are active with a positive rating.
        ''' </summary>
        Public Function ReturnApplicableStiffnessAdjustmentFactorsForAllStages(ByRef nST As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As List(Of Double)
            Dim sk As New List(Of Double)
            ' The list index equals the stage number, and the second loop relies on this when it
            ' writes sk(S).
            For S = 0 To nST
                Dim Tip = ReturnApplicableStiffnessStageProp(S)
                If Tip Is Nothing Then
                    sk.Add(1)
                Else
                    Dim skk As Double = ReturnStiffnessAdjustment(Tip)
                    sk.Add(skk)
                End If
            Next

            For S = 0 To nST

                Dim FO = TunnelFireOptions.ReturnLastPropertiesAtStage(S, FireOptions)
                Dim Fr As Double = 0
                If FO IsNot Nothing Then
                    If FO.IsActive And FO.FireRatingMin > 0 Then
                        Fr = FO.FireRatingMin
                        Dim MyMr = 0
                        ' The result set used for the fire check is TunnelResults.Count - 1 when
                        ' any model after the first is a Reinforcement model, otherwise index 0.
                        If Models.Count > 1 Then
                            For i = 1 To Models.Count - 1
                                If Models(i).DescriptionType = TunnelModelDescriptionType.Reinforcement Then
                                    MyMr = TunnelResults.Count - 1
                                    Exit For
                                End If
                            Next
                        End If
                        Dim MyRes As New MyXML_Result
                        Dim skk As Double = MOD_Tunnels.ReturnFireAdjustedStiffnessMultiplier(S, DS, TunnelResults(MyMr), MyRes, P3, Fr)
                        ' The fire factor is floored at 0.01, so a fully degraded lining still
                        ' keeps 1% of the stiffness and never reaches zero.
                        skk = Math.Max(skk, 0.01)


                        sk(S) *= skk

                    End If
                End If

            Next

            Return sk
        End Function

        ''' <summary>
        ''' Converts a stiffness entry into a multiplier. Mode 0 means no change, mode 1 uses the
        ''' user's value as given, and mode 2 derives the value from the joint data. Any other mode
        ''' falls through to 1.
        ''' </summary>
        Public Function ReturnStiffnessAdjustment(ByRef o As TunnelInstanceStageProperties) As Double
            Select Case o.StiffnessAdjustmentMode
                Case 0
                    Return 1
                Case 1
                    Return o.UserStiffnessAdjust
                Case 2
                    Dim kk As Double
                    ' Example: StiffnessJointsPercent = 50 and Njoints = 8 give 0.5 + (4/8)^2 =
                    ' 0.75. Njoints = 4 gives 0.5 + 1 = 1.5, which is capped at 1, so mode 2 never
                    ' increases stiffness.
                    kk = Math.Min(o.StiffnessJointsPercent / 100 + (4 / o.Njoints) ^ 2, 1)
                    Return kk
            End Select
            Return 1
        End Function

        ''' <summary>
        ''' Finds the stiffness entry in force at stage MyN. An entry keeps applying to later stages
        ''' until one with a higher MyN at or below MyN replaces it. A missing or empty list, or no
        ''' entry at or before MyN, returns Nothing, which the caller treats as a multiplier of 1.
        ''' </summary>
        Public Function ReturnApplicableStiffnessStageProp(ByRef MyN As Integer) As TunnelInstanceStageProperties
            Dim MyNmax As Integer = -1
            Dim IndMax As Integer = -1
            If StiffnessParam Is Nothing Then Return Nothing
            If StiffnessParam.Count = 0 Then Return Nothing
            ' Among the entries at or before MyN, the one with the highest MyN is used, so the
            ' result does not depend on list order.
            For i = 0 To StiffnessParam.Count - 1
                If StiffnessParam(i).MyN <= MyN AndAlso StiffnessParam(i).MyN > MyNmax Then
                    MyNmax = StiffnessParam(i).MyN
                    IndMax = i
                End If
            Next
            If IndMax >= 0 Then
                Return StiffnessParam(IndMax).Clone
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Writes the soil loss and flow-rate labels for stage MyN at the tunnel centre (x, z),
        ''' mapped to screen space with MyG's origin and scale. Nothing is drawn when the instance
        ''' is inactive at that stage. The soil-loss label sits 20 pixels below the flow-rate label,
        ''' and both start 30 pixels left of the centre.
        ''' </summary>
        Public Sub Draw_SoilLoss(ByRef g As Graphics, _
                          ByRef MyN As Integer, _
                          ByRef MyDrawResults() As Boolean, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, _
                          ByRef Width1 As Double, ByRef OffX As Double, ByRef MyGR() As GraphSetting, ByRef AxType() As Integer, _
                                  ByRef P3 As Project3D_Deep, _
                                  Optional ByVal SCLMOMENT As Double = 0, Optional ByVal SCLSHEAR As Double = 0, _
                                  Optional ByVal SCLAXIAL As Double = 0, Optional ByVal SCLDU As Double = 0)


            If Me.IsActive(MyN) = False Then Exit Sub
            Dim xM As Double = x
            Dim yM As Double = z
            Dim sb As Brush = Brushes.Black
            If calcSoilLoss IsNot Nothing Then
                If calcSoilLoss.Count > 0 Then
                    ' calcSoilLoss and FlowRate are indexed by stage number, so both lists must
                    ' hold an element at MyN. A zero value hides its label, as does the matching
                    ' SegmentalJointResultHolder switch.
                    If calcSoilLoss(MyN) <> 0 And SegmentalJointResultHolder.ShowSoilLoss Then
                        g.DrawString("stage loss δV=" & CStr(Math.Round(calcSoilLoss(MyN), 2)) & "%", MyFontSmall, sb, MyXo + (xM - MyG.Xmin) * MyG.ScaleX - 30, MyYo + (MyG.Ymax - yM) * MyG.ScaleY + 20)
                    End If
                End If
            End If
            If FlowRate.Count > 0 Then
                If FlowRate(MyN) <> 0 And SegmentalJointResultHolder.ShowFlowRate Then
                    Dim ccu As Double = 0.005194787923821967
                    Dim MSU As String = " gallon/min/"
                    Dim mdec As Integer = 3
                    ' The conversion factor and unit label are chosen by the project's unit
                    ' system. The length unit is appended last, so the rate reads per unit length.
                    If P3.GeneralInfo.UnitSystem > 1 Then 'si metric
                        ccu = 0.6944444444444444
                        MSU = " lt/min/"
                    End If
                    ' With 3 decimals, values under 0.001 would round to 0. Such values are shown
                    ' as a per-day rate with a per-day label instead. Example: 0.0004 would
                    ' otherwise display as 0.
                    If FlowRate(MyN) < 1 / 10 ^ mdec Then
                        ' 1440 is the number of minutes in a day. The threshold test uses the raw
                        ' FlowRate before ccu is applied, not the displayed value.
                        ccu = ccu * 1440
                        MSU = MSU.Replace("min", "day")
                    End If
                    g.DrawString("flow rate Q=" & CStr(Math.Round(FlowRate(MyN) * ccu, mdec)) & MSU & Project3D.GeneralInfo.UnitL, MyFontSmall, sb, MyXo + (xM - MyG.Xmin) * MyG.ScaleX - 30, MyYo + (MyG.Ymax - yM) * MyG.ScaleY)
                End If
            End If


        End Sub

        ''' <summary>
        ''' Draws results only for segments whose results are active at stage MyN. All arguments are
        ''' passed on unchanged, so each segment uses the same scales and origin.
        ''' </summary>
        Public Sub Draw_AnalysisResults(ByVal OptIsFEM As Boolean, _
                                         ByRef g As Graphics, _
                         ByRef MyN As Integer, _
                         ByRef MyDrawResults() As Boolean, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, _
                         ByRef Width1 As Double, ByRef OffX As Double, ByRef MyGR() As GraphSetting, ByRef AxType() As Integer, _
                                 ByRef P3 As Project3D_Deep, _
                                 Optional ByVal SCLMOMENT As Double = 0, Optional ByVal SCLSHEAR As Double = 0, _
                                 Optional ByVal SCLAXIAL As Double = 0, Optional ByVal SCLDU As Double = 0, Optional ByVal SCL_SURCHARGE As Double = 0)

            For segid = 0 To TunnelResults.Count - 1
                If TunnelResults(segid).IsActive(MyN) Then
                    Draw_AnalysisResultsSegmentI(OptIsFEM, segid, g, MyN, MyDrawResults, MyG, MyXo, MyYo, Width1, OffX, MyGR, AxType, P3, SCLMOMENT, SCLSHEAR, SCLAXIAL, SCLDU, SCL_SURCHARGE)
                End If
            Next

        End Sub

        ''' <summary>
        ''' Draws the selected result diagrams for one segment at stage MyN. Each result type has a
        ''' MyDrawResults slot: 7 surcharge, 8 moment, 9 shear, 24 vertical and 10 horizontal
        ''' displacement, 28 axial. A type's min/max over the stage is mapped onto Width1, unless
        ''' the caller passes a nonzero fixed scale, which replaces it. skipWidth, iSkip and MyGroup
        ''' track a running side offset between diagrams.
        ''' </summary>
        Public Sub Draw_AnalysisResultsSegmentI(ByVal OptIsFEM As Boolean, _
                                                ByRef segid As Integer, _
                                                 ByRef g As Graphics, _
                                        ByRef MyN As Integer, _
                                        ByRef MyDrawResults() As Boolean, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, _
                                        ByRef Width1 As Double, ByRef OffX As Double, ByRef MyGR() As GraphSetting, ByRef AxType() As Integer, _
                                                ByRef P3 As Project3D_Deep, _
                                                Optional ByVal SCLMOMENT As Double = 0, Optional ByVal SCLSHEAR As Double = 0, _
                                                Optional ByVal SCLAXIAL As Double = 0, Optional ByVal SCLDU As Double = 0, _
                                                Optional ByVal SCL_SURCHARGE As Double = 0)

            Dim SCLM As Double
            Dim SCLQ As Double, SCLV As Double
            Dim SCLDZ As Double, SCLDX As Double
            Dim MyGroup As Integer
            Dim skipWidth As Double = 0
            Dim iSkip As Double = 0
            Dim D As Integer
            ' The stress-ratio overlays are drawn first, independent of MyDrawResults, so the
            ' result diagrams are painted over them.
            If Show_Ratio_Combined Or Show_Ratio_Moment Then
                Draw_StressRatioOnTunnel(segid, g, MyN, MyG, MyXo, MyYo, MyFontSmall, P3)
            End If
            If Show_Ratio_Shear Then
                Draw_StressRatioOnTunnelShear(segid, g, MyN, MyG, MyXo, MyYo, MyFontSmall, P3)
            End If



            If MyDrawResults(25) Then

            End If


            If MyDrawResults(0) Then

            End If

            '--------------------Plotting Surcharge qx -qz--------------------------------------------------
            Dim MaxQ As Double, MinQ As Double
            If MyDrawResults(7) Then
                TunnelResults(segid).ReturnMaxMinSurcharge(MyN, MinQ, MaxQ)
                If MaxQ - MinQ <> 0 Then
                    ' Example: MaxQ = 50 and MinQ = -10 with Width1 = 60 give SCLQ = 1, so the
                    ' full range spans 60 drawing units. A zero range falls back to -1 to avoid
                    ' dividing by zero.
                    SCLQ = Width1 / (MaxQ - MinQ)
                Else
                    SCLQ = -1
                End If
                If SCL_SURCHARGE <> 0 Then
                    SCLQ = SCL_SURCHARGE
                End If
                If MyDrawResults(0) Then
                    skipWidth = skipWidth + Math.Abs(MaxQ * SCLQ / MyG.ScaleX)
                End If
                ' Every diagram here is drawn with offset 0 * skipWidth. Only
                ' Draw_lining_Moment_Cap receives the accumulated skipWidth.
                Draw_Surchargeqx(segid, g, MyN, MyG, SCLQ, MyXo, MyYo, DrawResultsSettings(7).MyFillBrush, 0 * skipWidth, P3.GeneralInfo)

                ' The sign is flipped between the two surcharge components, so qz is drawn with
                ' the opposite orientation to qx.
                SCLQ *= -1
                Draw_Surchargeqz(segid, g, MyN, MyG, SCLQ, MyXo, MyYo, DrawResultsSettings(7).MyFillBrush, 0 * skipWidth, P3.GeneralInfo)

                ' This adds MinQ * SCLQ using the already flipped sign.
                skipWidth = skipWidth + MinQ * SCLQ / MyG.ScaleX
                iSkip = 20 / MyG.ScaleX
                MyGroup = 1
            End If

            '--------------------Plotting Moments-----------------------------------------------------
            Dim MaxM As Double, MinM As Double
            If MyDrawResults(8) Then
                TunnelResults(segid).ReturnMaxMinMoment(MyN, MinM, MaxM)

                If MaxM - MinM <> 0 Then
                    ' The minus sign puts positive moments on the opposite side from the surcharge
                    ' plot. Example: MaxM = 200, MinM = -100 and Width1 = 60 give SCLM = -0.2. A
                    ' user SCLMOMENT is negated the same way, so a fixed scale keeps this
                    ' orientation.
                    SCLM = -Width1 / (MaxM - MinM)
                Else
                    SCLM = -1
                End If
                If SCLMOMENT <> 0 Then
                    SCLM = -SCLMOMENT
                End If

                If MyDrawResults(0) Then
                    skipWidth = skipWidth + Math.Abs(MaxM * SCLM / MyG.ScaleX)
                End If
                Draw_lining_Moments(segid, g, MyN, MyG, SCLM, MyXo, MyYo, DrawResultsSettings(8).MyFillBrush, 0 * skipWidth, P3.GeneralInfo, OptIsFEM)

                ' The capacity envelope uses the same SCLM as the moment diagram, so the two can
                ' be compared directly.
                If Show_CapacityM Then
                    Draw_lining_Moment_Cap(segid, g, MyN, MyG, SCLM, MyXo, MyYo, Brushes.Red, skipWidth, P3.GeneralInfo)
                End If

                skipWidth = skipWidth + MinM * SCLM / MyG.ScaleX
                iSkip = 20 / MyG.ScaleX
                MyGroup = 1
            End If


            '--------------------Plotting Shears-----------------------------------------------------
            Dim MaxV As Double, MinV As Double

            If MyDrawResults(9) Then
                TunnelResults(segid).ReturnMaxMinShear(MyN, MinV, MaxV)
                If Show_CapacityV Then

                End If

                If MaxV - MinV <> 0 Then
                    SCLV = -Width1 / (MaxV - MinV)
                Else
                    SCLV = -1
                End If
                If SCLSHEAR <> 0 Then
                    SCLV = -SCLSHEAR
                End If

                ' MyGroup is 0 until an earlier group was drawn, so the first plotted group adds
                ' no width for its maximum. iSkip adds a 20-pixel gap, converted to drawing units,
                ' once a previous group exists.
                skipWidth = skipWidth + (-MyGroup) * Math.Abs(MaxV) * SCLV / MyG.ScaleX + iSkip
                Draw_shear_linings(segid, g, MyN, MyG, SCLV, MyXo, MyYo, DrawResultsSettings(9).MyFillBrush, 0 * skipWidth, P3.GeneralInfo, OptIsFEM)
                skipWidth = skipWidth + MinV * SCLV / MyG.ScaleX

                iSkip = 20 / MyG.ScaleX
            End If
            '--------------------Plotting Vertical Displacements dy-----------------------------------------------------

            Dim MaxDZ As Double, MinDZ As Double
            If MyDrawResults(24) Then
                TunnelResults(segid).ReturnMaxMinDZ(MyN, MinDZ, MaxDZ)
                Dim Di As Integer
                ' The displacement range is widened to include the X range of every side graph
                ' whose AxType is 3. This makes the lining plot share that graph's scale. When
                ' MyGR is Nothing, only the segment's own range is used.
                If MyGR IsNot Nothing Then
                    For Di = 0 To AxType.GetUpperBound(0)
                        If AxType(Di) = 3 Then
                            D = Di

                            If MaxDZ < MyGR(Di).Xmax Then
                                MaxDZ = MyGR(Di).Xmax
                            End If
                            If MinDZ > MyGR(Di).Xmin Then
                                MinDZ = MyGR(Di).Xmin
                            End If
                        End If
                    Next
                End If

                If MaxDZ - MinDZ <> 0 Then
                    SCLDZ = -Width1 / (MaxDZ - MinDZ)
                Else
                    ' With a zero range, the displacement fallback scale is +1, while moment and
                    ' shear fall back to -1.
                    SCLDZ = 1
                End If
                If SCLDU <> 0 Then
                    SCLDZ = -SCLDU
                End If


                skipWidth = skipWidth + (-MyGroup) * Math.Abs(MaxDZ) * SCLDZ / MyG.ScaleX + iSkip
                Draw_uzDisplacements(segid, g, MyN, MyG, SCLDZ, MyXo, MyYo, DrawResultsSettings(10).MyFillBrush, 0 * skipWidth, P3.GeneralInfo)
                skipWidth = skipWidth + MinDZ * SCLDZ / MyG.ScaleX

                iSkip = 20 / MyG.ScaleX
                MyGroup = 1
            End If


            '--------------------Plotting Horizontal Displacements dx-----------------------------------------------------

            Dim MaxDX As Double, MinDX As Double
            ' Horizontal displacements use the same side-graph range widening as dz, also keyed on
            ' AxType 3, and the same fill brush as dz (DrawResultsSettings(10)).
            If MyDrawResults(10) Then
                TunnelResults(segid).ReturnMaxMinDX(MyN, MinDX, MaxDX)

                Dim Di As Integer
                If MyGR IsNot Nothing Then
                    For Di = 0 To AxType.GetUpperBound(0)
                        If AxType(Di) = 3 Then
                            D = Di

                            If MaxDX < MyGR(Di).Xmax Then
                                MaxDX = MyGR(Di).Xmax
                            End If
                            If MinDX > MyGR(Di).Xmin Then
                                MinDX = MyGR(Di).Xmin
                            End If
                        End If
                    Next
                End If

                If MaxDX - MinDX <> 0 Then
                    SCLDX = -Width1 / (MaxDX - MinDX)
                Else
                    SCLDX = 1
                End If

                If SCLDU <> 0 Then
                    SCLDX = -SCLDU
                End If


                skipWidth = skipWidth + (-MyGroup) * Math.Abs(MaxDX) * SCLDX / MyG.ScaleX + iSkip
                Draw_uxDisplacements(segid, g, MyN, MyG, SCLDX, MyXo, MyYo, DrawResultsSettings(10).MyFillBrush, 0 * skipWidth, P3.GeneralInfo)
                skipWidth = skipWidth + MinDX * SCLDX / MyG.ScaleX

                iSkip = 20 / MyG.ScaleX
                MyGroup = 1
            End If

            '--------------------Plotting Axial Forces-----------------------------------------------------
            If MyDrawResults(28) Then
                Dim MinP As Double
                Dim MaxP As Double
                TunnelResults(segid).ReturnMaxMinAxial(MyN, MinP, MaxP)
                Dim i As Integer
                If MyGR IsNot Nothing Then
                    For i = 0 To AxType.GetUpperBound(0)
                        If AxType(i) = 4 Then
                            D = i

                            If MaxP < MyGR(i).Xmax Then
                                MaxP = MyGR(i).Xmax
                            End If
                            If MinP > MyGR(i).Xmin Then
                                MinP = MyGR(i).Xmin
                            End If
                        End If
                    Next
                End If
                Dim SCLP As Double
                If MaxP - MinP <> 0 Then
                    SCLP = -Width1 / (MaxP - MinP)
                Else
                    SCLP = 1
                End If
                If SCLAXIAL <> 0 Then
                    SCLP = -SCLAXIAL
                End If

                skipWidth = skipWidth + (-MyGroup) * Math.Abs(MaxP) * SCLP / MyG.ScaleX + iSkip
                Draw_Paxial_linings(segid, g, MyN, MyG, SCLP, MyXo, MyYo, DrawResultsSettings(42).MyFillBrush, 0 * skipWidth, P3.GeneralInfo)

                iSkip = 20 / MyG.ScaleX
                MyGroup = 1
            End If

        End Sub


        '---------!Tunnel Linings Axial Forces, Moments, Shears on Segments-----LABELS Sept 2011-----------------------
        Public Sub Draw_uxDisplacements(ByRef segid As Integer, ByRef g As Graphics, ByVal MyN As Integer, ByVal MyG As GraphSetting, _
                                       ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
                                       ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef MyI As ProjectInformation)


            ' Any runtime error, such as a missing result array or a stage column out of range,
            ' jumps to L0, and this diagram is silently skipped.
            On Error GoTo L0



            Dim i As Integer
            Dim MyV() As Double, MyV3() As Double
            Dim UBmyV As Integer
            ' The result arrays are indexed (node, stage). The first dimension's upper bound gives
            ' the node count, and MyN selects the stage column.
            UBmyV = TunnelResults(segid).dx.GetUpperBound(0)

            ReDim MyV(UBmyV)
            ReDim MyV3(UBmyV)
            For i = 0 To UBmyV
                MyV(i) = TunnelResults(segid).dx(i, MyN)
                ' A displacement has one value per node, so both the i-side and j-side arrays get
                ' the same value.
                MyV3(i) = TunnelResults(segid).dx(i, MyN)
            Next
            Draw_Along_PointsTun(segid, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, MyV, MyV3, MyI.RoundDX, MyI.UnitD, False, True, 0, True)
L0:
        End Sub

        Public Sub Draw_Paxial_linings(ByRef segid As Integer, ByRef g As Graphics, ByVal MyN As Integer, ByVal MyG As GraphSetting, _
                                           ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
                                           ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef MyI As ProjectInformation)

            On Error GoTo L0

            Dim i As Integer
            Dim MyV() As Double, MyV3() As Double

            Dim UBmyV As Integer
            ' Forces come as separate i-end and j-end values per element (Ni, Nj). They are passed
            ' as the two arrays, so a jump between elements can be drawn.
            UBmyV = TunnelResults(segid).Ni.GetUpperBound(0)

            ReDim MyV(UBmyV)
            ReDim MyV3(UBmyV)
            For i = 0 To UBmyV
                MyV(i) = TunnelResults(segid).Ni(i, MyN)
                MyV3(i) = TunnelResults(segid).Nj(i, MyN)
            Next
            Draw_Along_PointsTun2(segid, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, MyV, MyV3, MyI.RoundDX, MyI.UnitF, False, True, 2)
L0:
        End Sub


        Public Sub Draw_shear_linings(ByRef segid As Integer, ByRef g As Graphics, ByVal MyN As Integer, ByVal MyG As GraphSetting, _
                                       ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
                                       ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef MyI As ProjectInformation, ByVal OptIsFEM As Boolean)

            ' Errors go to L0, so a failed shear plot does not stop the other diagrams.
            On Error GoTo L0


            Dim i As Integer
            Dim MyV() As Double, MyV3() As Double
            Dim ISARC As Boolean
            Dim UBmyV As Integer
            UBmyV = TunnelResults(segid).Qi.GetUpperBound(0)
            ReDim MyV(UBmyV)
            ReDim MyV3(UBmyV)
            For i = 0 To UBmyV
                MyV(i) = TunnelResults(segid).Qi(i, MyN)
                MyV3(i) = TunnelResults(segid).Qj(i, MyN)
            Next
            ' Smoothing needs more than five points and FEM results. The points at indices 0,
            ' UBmyV/2 and UBmyV/4 are tested against one straight line with tolerance 3, and if
            ' they are not on it the segment counts as an arc. With integer UBmyV, / yields a
            ' Double that VB rounds to an index, with halves going to even: UBmyV = 9 gives
            ' indices 4 and 2.
            If UBmyV > 4 And OptIsFEM Then
                If Not PointBelongsToLine(TunnelResults(segid).x(0), TunnelResults(segid).y(0), _
                                          TunnelResults(segid).x(UBmyV / 2), TunnelResults(segid).y(UBmyV / 2), _
                                          TunnelResults(segid).x(UBmyV / 4), TunnelResults(segid).y(UBmyV / 4), 3) Then
                    If DrawDeepEX2D.SmoothArcTunnelFEMresults Then ISARC = True
                End If

                If ISARC Then
                    For i = 0 To UBmyV
                        ' For arcs, the j-end values are replaced by the i-end values before
                        ' smoothing, so both curves follow one series.
                        MyV3(i) = MyV(i)
                    Next
                    For i = 1 To UBmyV - 2 Step 2
                        ' Each odd node takes the mean of its even neighbours. Example: MyV(0) =
                        ' 10 and MyV(2) = 14 make MyV(1) = 12. Even nodes keep their original
                        ' values.
                        MyV(i) = 0.5 * (MyV(i - 1) + MyV(i + 1))
                        MyV3(i) = MyV(i)
                    Next
                End If
            End If

            Draw_Along_PointsTun2(segid, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, MyV, MyV3, MyI.RoundDX, MyI.UnitF, False, True, 2)
L0:
        End Sub

        Public Sub Draw_lining_Moments(ByRef segid As Integer, ByRef g As Graphics, ByVal MyN As Integer, ByVal MyG As GraphSetting, _
                               ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
                               ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef MyI As ProjectInformation, ByVal OptIsFEM As Boolean)

            On Error GoTo L0


            Dim i As Integer
            Dim MyV() As Double, MyV3() As Double
            Dim ISARC As Boolean
            Dim UBmyV As Integer
            ' The moment plot uses Mi for the i-end and Mj for the j-end in the same (node, stage)
            ' layout as the other results.
            UBmyV = TunnelResults(segid).Mi.GetUpperBound(0)

            ReDim MyV(UBmyV)
            ReDim MyV3(UBmyV)
            For i = 0 To UBmyV
                MyV(i) = TunnelResults(segid).Mi(i, MyN)
                MyV3(i) = TunnelResults(segid).Mj(i, MyN)
            Next
            If UBmyV > 4 And OptIsFEM Then
                If Not PointBelongsToLine(TunnelResults(segid).x(0), TunnelResults(segid).y(0), _
                                          TunnelResults(segid).x(UBmyV / 2), TunnelResults(segid).y(UBmyV / 2), _
                                          TunnelResults(segid).x(UBmyV / 4), TunnelResults(segid).y(UBmyV / 4), 3) Then
                    If DrawDeepEX2D.SmoothArcTunnelFEMresults Then ISARC = True
                End If

                If ISARC Then
                    ' Unlike the shear plot, MyV3 is not first copied from MyV. Only odd nodes are
                    ' aligned, and even nodes keep their separate Mj values.
                    For i = 1 To UBmyV - 2 Step 2
                        MyV(i) = 0.5 * (MyV(i - 1) + MyV(i + 1))
                        MyV3(i) = MyV(i)
                    Next
                End If
            End If

            Draw_Along_PointsTun2(segid, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, MyV, MyV3, MyI.RoundDX, MyI.UnitM, False, True, 2)
L0:
        End Sub
        ''' <summary>
        ''' Draws the lining's moment capacity as two red envelope curves: McapR with its sign as
        ''' stored and McapL negated, so the two lie on opposite sides. The unit label is moment per
        ''' length. The node count is taken from Mi's upper bound, so McapR and McapL are read over
        ''' the same node range as Mi.
        ''' </summary>
        Public Sub Draw_lining_Moment_Cap(ByRef segid As Integer, ByRef g As Graphics, ByVal MyN As Integer, ByVal MyG As GraphSetting, _
               ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
               ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef MyI As ProjectInformation)


            On Error GoTo L0
            ' The pen is created here and disposed at L0. That line runs on normal completion and
            ' after an error, so it is always released.
            Dim PenCap As New Pen(Brushes.Red, 2)


            Dim i As Integer
            Dim MyV() As Double, MyV3() As Double

            Dim UBmyV As Integer
            UBmyV = TunnelResults(segid).Mi.GetUpperBound(0)

            ReDim MyV(UBmyV)
            ReDim MyV3(UBmyV)
            For i = 0 To UBmyV
                MyV(i) = TunnelResults(segid).McapR(i, MyN)
                MyV3(i) = TunnelResults(segid).McapR(i, MyN)
            Next
            Draw_Along_PointsTun2CAP(segid, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, PenCap, Offset, MyV, MyV3, MyI.RoundDX, MyI.UnitM & "/" & MyI.UnitL, False, True, 2)

            For i = 0 To UBmyV
                MyV(i) = -TunnelResults(segid).McapL(i, MyN)
                MyV3(i) = -TunnelResults(segid).McapL(i, MyN)
            Next
            Draw_Along_PointsTun2CAP(segid, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, PenCap, Offset, MyV, MyV3, MyI.RoundDX, MyI.UnitM & "/" & MyI.UnitL, False, True, 2)
L0:
            If PenCap IsNot Nothing Then PenCap.Dispose()
        End Sub


        ''' <summary>
        ''' Draws vertical displacements from dy. The node count is taken from dx's upper bound, so
        ''' the dx and dy arrays must have the same size. As with dx, one value per node feeds both
        ''' curve arrays.
        ''' </summary>
        Public Sub Draw_uzDisplacements(ByRef segid As Integer, ByRef g As Graphics, ByVal MyN As Integer, ByVal MyG As GraphSetting, _
                               ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
                               ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef MyI As ProjectInformation)

            On Error GoTo L0

            Dim i As Integer
            Dim MyV() As Double, MyV3() As Double
            Dim UBmyV As Integer
            UBmyV = TunnelResults(segid).dx.GetUpperBound(0)
            ReDim MyV(UBmyV)
            ReDim MyV3(UBmyV)
            For i = 0 To UBmyV
                MyV(i) = TunnelResults(segid).dy(i, MyN)
                MyV3(i) = TunnelResults(segid).dy(i, MyN)
            Next
            ' This matches the dx call except for the integer argument before the final True,
            ' which is 1 here and 0 for dx.
            Draw_Along_PointsTun(segid, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, MyV, MyV3, MyI.RoundDX, MyI.UnitD, False, True, 1, True)
L0:
        End Sub
    End Class




End Module
End Namespace
