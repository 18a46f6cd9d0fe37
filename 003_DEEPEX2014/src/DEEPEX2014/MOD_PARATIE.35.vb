' Derives per-layer equivalent active earth pressure coefficients for one wall at one construction
' stage from active wedge analyses. It builds an equivalent boring at the wall's x position. It
' then prepares a temporary copy of the wall results with unit factors and recomputed springs,
' water and vertical stresses, and runs a wedge force calculation at the bottom of each layer
' inside the active wall span. The cumulative wedge forces are differenced layer by layer and
' turned into CV and peak coefficients, while ReadjustKaToMatchFX gives the coefficient used for
' non-clay layers. Non-positive or failed results fall back to Rankine values, and everything
' returns through ByRef arrays plus a text trace in tempECHO.
Namespace DEEPEX2014
Partial Module MOD_PARATIE


    ''' <summary>
    ''' iW selects the wall (0 left, 1 right) and DR_Side the side where wedges form. Every output
    ''' array is re-created here with ReDim, so the caller's arrays are replaced, not filled in
    ''' place. Arrays are indexed by layer number 1..Nlayers, and index 0 is left untouched.
    ''' </summary>
    Public Sub GenerateEquivalentKa(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                    ByRef DR_Side As Integer, ByRef MyWactual As MOD_WallResults.WallResults, ByRef iW As Integer,
                                    ByRef KaEquivalent() As Double, ByRef MySoils As List(Of MODsoils.Soil),
                                    ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef RXact() As Double,
                                    ByRef Xcrit() As Double, ByRef Zcrit() As Double, ByRef Cnew() As Double,
                                    ByRef OptionLimitNegativeB As Boolean, ByRef UseClayCB As Boolean, ByRef RXactCV() As Double, ByRef RXactPK() As Double,
                                    ByRef KaEquivalentCV() As Double, ByRef KaEquivalentPK() As Double,
                                    ByRef tempECHO As String, ByRef tempSpace As String, ByRef MyXML As MOD_XmlResults.MyXML_Result,
                                    ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim Space2 As String = tempSpace + tempSpace
        ' The boring is filled by GenerateEquivalentBoringAtX at the wall's x, so layer order and
        ' elevations below follow that boring, with layer i's top at MyLayers(i).EL.
        Dim EQboring As New MOD_BoringClass.Boring(False, False)

        DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, DS.Staging(iW).MyWall.X, DS, EQboring, MySoils,
                                                           P3)


        Dim iBOT As Integer
        Dim Nlayers As Integer = EQboring.Nlayers
        ' Sized Nlayers+1 so layer numbers can be used directly as indices; ElBox(i+1) is the
        ' bottom elevation of layer i.
        Dim ElBox(Nlayers) As Double
        ReDim RXact(Nlayers)
        ReDim RXactCV(Nlayers)
        ReDim RXactPK(Nlayers)
        ReDim KaEquivalent(Nlayers)
        ReDim KaEquivalentCV(Nlayers)
        ReDim KaEquivalentPK(Nlayers)


        ReDim Xcrit(Nlayers)
        ReDim Zcrit(Nlayers)
        ReDim Cnew(Nlayers)

        Dim FX As Double
        Dim FORCEact As Double, KaTEMP As Double, KaTEMPpk As Double
        Dim RXact1 As Double, RXact2 As Double
        Dim hx() As Double, kx() As Double, lx() As Double
        Dim FD1() As Double, FA1() As Double
        ' Passed on to ReadjustKaToMatchFX unchanged.
        Dim CtactFactor As Double = 0.01
        ' Tiny offset added to each wedge evaluation depth (1e-7 length units) so the wedge is
        ' evaluated just off the exact layer boundary elevation.
        Dim DepthFactor As Double = 0.0000001
        Dim Eactive As Double
        Dim Zact2 As Double
        Dim Ybot As Double, Ytop As Double
        Dim Ystar As Double
        Dim iBOXtop As Integer, iBOXfar As Integer
        Dim WactualTEMP As MOD_WallResults.WallResults
        Dim FX_act As Double
        Dim SVEactive As Double
        Dim tempLayer As MODsoils.Soil

        Dim i As Integer

        ' -1 marks "not computed"; layers that never fall inside the active span keep -1 in all
        ' three Ka arrays.
        For i = 1 To Nlayers
            ElBox(i) = EQboring.MyLayers(i).EL
            KaEquivalent(i) = -1.0
            KaEquivalentCV(i) = -1.0
            KaEquivalentPK(i) = -1.0
        Next

        Dim YwStageTop As Double
        Dim YwStageBot As Double
        ' Only iW = 0 or 1 set the span. Any other value leaves YwStageTop, YwStageBot and Eactive
        ' at 0, and no stage text is logged.
        Select Case iW
            Case 0
                YwStageTop = DS.Staging(0).S(MyN).WallTopActive
                YwStageBot = DS.Staging(0).S(MyN).WallBottomActive

                Eactive = DS.Staging(0).MyWall.X
                ' For right-side wedges the analysis starts at the first right surface point
                ' instead of the wall line. The active top is lowered to that ground elevation if
                ' the ground is below the wall's active top.
                If DR_Side = 1 Then
                    Eactive = DS.Staging(0).S(MyN).SurfaceR(0).X
                    YwStageTop = Math.Min(YwStageTop, DS.Staging(0).S(MyN).SurfaceR(0).Y)
                Else
                    ' For other sides the top is capped by the last point of the left surface, the
                    ' one nearest the wall.
                    YwStageTop = Math.Min(YwStageTop, DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y)
                End If

            Case 1
                YwStageTop = DS.Staging(1).S(MyN).WallTopActive
                YwStageBot = DS.Staging(1).S(MyN).WallBottomActive
                Eactive = DS.Staging(1).MyWall.X
                If DR_Side = 1 Then
                    Eactive = DS.Staging(1).S(MyN).SurfaceR(0).X
                    YwStageTop = Math.Min(YwStageTop, DS.Staging(1).S(MyN).SurfaceR(0).Y)
                Else
                    YwStageTop = Math.Min(YwStageTop, DS.Staging(1).S(MyN).SurfaceL(DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)).Y)
                End If

        End Select

        Dim SideSTR As String
        SideSTR = ""
        If DR_Side < 0 Then
            SideSTR = " with wedges formed on left side."
        ElseIf DR_Side > 0 Then
            SideSTR = " with wedges formed on right side."
        End If

        If iW = 0 Then
            tempECHO = tempECHO + tempSpace + "* Active wedge analysis is performed for left wall stage " &
                MyN & " at x= " & Eactive & " " & DS.ProjectInfo.UnitL & SideSTR & vbNewLine
        ElseIf iW = 1 Then
            tempECHO = tempECHO + tempSpace + "* Active wedge analysis is performed for right wall stage " &
                MyN & " at x= " & Eactive & " " & DS.ProjectInfo.UnitL & SideSTR & vbNewLine
        End If


        tempECHO = tempECHO + Space2 + "* Ka parameters here do not include modifications for design approach Driving earth and Passive resistance factors (will be applied later)" & vbNewLine

        ' Ground surface elevation at the analysis x, later handed to ReadjustKaToMatchFX.
        Ystar = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, Eactive, DS, P3)

        Dim SaveN As Integer

        ' Work on a temporary copy so the caller's MyWactual results are not overwritten by the
        ' unit-factor recomputation below.
        WactualTEMP = New MOD_WallResults.WallResults
        FX = -1.0
        SaveN = DS.GetNumberOfStages

        Try
            ' Tests the newly created copy, whose result elevations are not yet set here.
            ' Elevations are therefore built into MyWactual before CopyWall copies from it.
            If WactualTEMP.RES.EL Is Nothing Then
                MOD_Walls.SetUpWallElevations(DS.Supports, DS.Staging(iW), EQboring, iW, DS, True, MyWactual, DS.Staging(iW).MyWall, P3)
            End If
            MOD_Walls.CopyWall(MyWactual, WactualTEMP, SaveN, True, True, True, True, True, DS, False, 0, True, True, True, iW, True, False, False)
            ' Unit factors so the wedge forces and Ka values exclude design-approach factors, as
            ' the trace line above states.
            WactualTEMP.S = 1.0
            WactualTEMP.Sact = 1.0
            WactualTEMP.Spass = 1.0
        Catch ex As Exception
            ' A failure during setup is only shown in a message box, and execution then continues
            ' with whatever the copy holds.
            MsgBox(ex.ToString)
        End Try

        ' For all wall types except 7, both BL and BR get Asin(1) = π/2 at every node 0..Nd.
        If DS.Staging(iW).MyWall.WallType <> 7 Then
            ReDim WactualTEMP.BL(WactualTEMP.RES.M.GetUpperBound(0))
            ReDim WactualTEMP.BR(WactualTEMP.RES.M.GetUpperBound(0))
            For iBOT = 0 To WactualTEMP.Nd
                WactualTEMP.BL(iBOT) = Math.Asin(1.0)
                WactualTEMP.BR(iBOT) = Math.Asin(1.0)
            Next
        End If
        ' This chain of calls recomputes springs, soil strengths, water pressures, vertical
        ' stresses and spring pressures on WactualTEMP. The wedge and averaging calls below then
        ' read the temporary wall's own fresh state.
        MOD_DeepCalculator.Activate_Springs(MyN, WactualTEMP, DS.Staging(iW).S(MyN), DS, iW, DS.Staging(iW).MyWall)
        '   For original Rankine case or Active Box
        MOD_DeepCalculator.SetUp_SoilSpringStrengthsOneStage(MyN, EQboring, WactualTEMP, DS.Staging(iW).S(MyN),
                                            DS.Water(iW, MyN), MySoils, tempUserCode, DS, iW, False, DS.Staging(iW).MyWall, P3.Soils, P3)


        ' Water pressures are skipped when the water mode of the left side (index 0) for this
        ' stage is 3, even when iW = 1.
        If DS.Water(0, MyN).Mode <> 3 Then
            MODwater.Calculate_WaterPressures(MyN, WactualTEMP, DS.Staging(iW).S(MyN), DS.Water(iW, MyN), EQboring, DS.ProjectInfo, MySoils, tempUserCode, DS, False,
                                              DS.Staging(iW).MyWall, True, MyScratch, P3)
        End If
        MOD_DeepCalculator.Calculate_VerticalStresses_Soil(MyN, DS.Staging(iW).MyWall, EQboring, DS.Staging(iW).S(MyN), DS.Staging(0).Water, DS.ProjectInfo.UnitSystem,
                                                           MySoils, DS.ProjectInfo, DS, iW, False, tempUserCode, True, MyXML, DS.Staging(iW).Wres, P3)

        MOD_DeepCalculator.SV_Springs(MyN, WactualTEMP)
        MOD_DeepCalculator.SetUp_SPRpressures(MyN, WactualTEMP, DS.Staging(iW).S(MyN), False, MyXML, DS.Staging(iW).MyWall, P3.Soils, P3.GeneralInfo)

        MOD_DeepCalculator.Drive_Ka(MyN, WactualTEMP, DR_Side)

        ' Pass 1 runs one wedge analysis per layer at its bottom elevation and records the
        ' cumulative driving force down to that depth. The last layer is handled after the loop
        ' because it has no layer below it.
        For iBOT = 1 To Nlayers - 1

            ' Layer bottom clipped to the active bottom. Example: YwStageBot = -8 and next layer
            ' top -10 give Zact2 = -8.
            Zact2 = Math.Max(YwStageBot, ElBox(iBOT + 1))
            ' Keeps only layers overlapping the active span: the top must be above the span bottom
            ' and the clipped bottom below the span top.
            If ElBox(iBOT) > YwStageBot And Zact2 < YwStageTop Then            ' finding first layer 
                tempECHO = tempECHO + tempSpace + tempSpace + "*Start active wedge analysis Layer " & iBOT & ": Top elevation= " & YwStageTop & ", Layer top Elevation= " & ElBox(iBOT) & ", Bottom Elevation= " & Zact2 & vbNewLine
                ' Returns the total factored wedge force. It also returns, through ByRef, the CV
                ' and peak wedge forces (RXact1, RXact2) and the critical wedge point Xcrit/Zcrit
                ' for this layer.
                FX_act = ActiveWedgeForce_AtXZ(MyN, WactualTEMP, DR_Side,
                    DS.Water(iW, MyN), Eactive, Zact2 + DepthFactor, DS.Staging(iW).S(MyN), DS.Staging(0).S(MyN),
                    DS, MySoils, tempUserCode, hx, kx, lx, Xcrit(iBOT), Zcrit(iBOT), OptionLimitNegativeB,
                    UseClayCB, FD1, FA1, RXact1, RXact2, DS.Staging(iW).MyWall, P3)
                FORCEact = FX_act
                ' Stored by layer number; layers outside the span keep 0 from the ReDim.
                RXact(iBOT) = FORCEact
                RXactCV(iBOT) = RXact1
                RXactPK(iBOT) = RXact2
                tempECHO = tempECHO + tempSpace + tempSpace + "*End active wedge Layer " & iBOT & ". Total wedge forces with factors RXact = " &
                    Math.Round(RXact(iBOT), 2) & ", RXactCV = " & Math.Round(RXactCV(iBOT), 2) & ", RXactPK = " & Math.Round(RXactPK(iBOT), 2) & vbNewLine
            End If
        Next
        ' The last layer extends down to the active bottom, so the wedge is evaluated at
        ' YwStageBot itself.
        If ElBox(Nlayers) > YwStageBot Then
            iBOT = Nlayers
            tempECHO = tempECHO + tempSpace + tempSpace + "*Start active wedge analysis Layer " & iBOT & ": Top elevation= " & YwStageTop & ", Layer top Elevation= " & ElBox(iBOT) & ", Bottom Elevation= " & YwStageBot & vbNewLine
            FX_act = ActiveWedgeForce_AtXZ(MyN, WactualTEMP, DR_Side,
                DS.Water(iW, MyN), Eactive, YwStageBot + DepthFactor, DS.Staging(iW).S(MyN), DS.Staging(0).S(MyN),
                DS, MySoils, tempUserCode, hx, kx, lx, Xcrit(iBOT), Zcrit(iBOT), OptionLimitNegativeB,
                UseClayCB, FD1, FA1, RXact1, RXact2, DS.Staging(iW).MyWall, P3)
            FORCEact = FX_act
            RXact(iBOT) = FORCEact

            RXactCV(iBOT) = RXact1
            RXactPK(iBOT) = RXact2
            tempECHO = tempECHO + tempSpace + tempSpace + "*End active wedge Layer " & iBOT & ". Total wedge forces with factors RXact = " &
                Math.Round(RXact(iBOT), 2) & ", RXactCV = " & Math.Round(RXactCV(iBOT), 2) & ", RXactPK = " & Math.Round(RXactPK(iBOT), 2) & vbNewLine
        End If
        Dim IdenticalWall As Boolean
        IdenticalWall = False
        ' Passed to CalcEquivalentK and used in the small-Ka log line at the end.
        Dim minKa As Double = 0.1
        Dim tempKaTOO As Double = 0.05
        Dim tempI As Integer
        tempI = 0

        ' Pass 2 turns cumulative wedge forces into per-layer coefficients.
        For iBOT = 1 To Nlayers - 1
            ' Incremented on every iteration, so tempI always equals iBOT inside this loop.
            tempI = tempI + 1
            If ElBox(iBOT) > YwStageBot And Math.Max(YwStageBot, ElBox(iBOT + 1)) < YwStageTop Then
                Ytop = Math.Min(ElBox(iBOT), YwStageTop)
                Ybot = Math.Max(ElBox(iBOT + 1), YwStageBot)
                ' Node indices bounding the clipped layer on the wall mesh, used to average the
                ' vertical stress and to refit Ka.
                iBOXtop = MOD_Walls.Find_iAtEL(WactualTEMP, Ytop)
                iBOXfar = MOD_Walls.Find_iAtEL(WactualTEMP, Ybot)
                ' Average effective vertical stress on the wedge side between the two nodes, the
                ' denominator of the equivalent K.
                SVEactive = AverageSoilVerticalForceOnWallSide(WactualTEMP, MyN, iBOXtop, iBOXfar, False, DR_Side, False, 0.0)

                ' The force carried by one layer is the cumulative force at its bottom minus that
                ' at the layer above. Example: RXact(1) = 10 and RXact(2) = 25 give layer 2 a
                ' share of 15. A layer above the span holds 0, so the first active layer keeps its
                ' full force.
                If tempI = 1 Then
                    RXact2 = RXact(tempI)
                    KaTEMP = RXactCV(tempI)
                    KaTEMPpk = RXactPK(tempI)
                Else
                    RXact2 = RXact(tempI) - RXact(tempI - 1)
                    KaTEMP = RXactCV(tempI) - RXactCV(tempI - 1)
                    KaTEMPpk = RXactPK(tempI) - RXactPK(tempI - 1)
                End If
                If KaTEMP > 0.0 Then
                    ' Per the trace formula, K = DXF / (thickness × average vertical stress).
                    ' Example: DXF 12, Ytop - Ybot = 2, SVE 30 gives 12 / 60 = 0.2.
                    KaEquivalentCV(tempI) = CalcEquivalentK(KaTEMP, Ytop - Ybot, SVEactive, minKa)

                    tempECHO = tempECHO + Space2 + "* Layer " & tempI & " KaCV = DXFcv / [(ELtop - Elbot) x SVEaverage]= " &
                    Math.Round(KaTEMP, 3) & "/[" &
                    Math.Round(Ytop, 3) & " - " & Math.Round(Ybot, 3) & ") x " &
                    Math.Round(SVEactive, 3) & "] = " & Math.Round(KaEquivalentCV(tempI), 4) & vbNewLine
                Else
                    ' A zero or negative CV force share falls back to a Rankine coefficient of the
                    ' soil at mid-layer.
                    tempECHO = tempECHO + Space2 + "* Layer " & tempI & " wedge analysis resulted in negative KaCV. "
                    tempLayer = ModMain.SoilAt_XYZ_BASE(MyN, Eactive, 0.5 * (ElBox(iBOT) + ElBox(iBOT + 1)), DS, EQboring, MySoils, tempUserCode, True, False, False, P3, 0.0)
                    ' SoilType 1 (reported as clay) uses the constant-volume angle FRcv; other
                    ' soils use FR. Angles are in radians, hence the conversion to degrees in the
                    ' trace.
                    If tempLayer.SoilType = 1 Then
                        KaEquivalentCV(tempI) = MODsoils.Rankine_Ka(tempLayer.FRcv, True)
                        tempECHO = tempECHO + " Use clay FRcv = " & Math.Round(tempLayer.FRcv * 180 / Math.PI, 3) & " deg, Rankine KaCV= " & Math.Round(KaEquivalentCV(tempI), 4) & vbNewLine
                    Else
                        KaEquivalentCV(tempI) = MODsoils.Rankine_Ka(tempLayer.FR, True)
                        tempECHO = tempECHO + " Replace sand type FR = " & Math.Round(tempLayer.FR * 180 / Math.PI, 3) & " deg, Rankine n KaCV= " & Math.Round(KaEquivalentCV(tempI), 4) & " (not used)" & vbNewLine
                    End If
                End If
                ' Same procedure for the peak-strength force share, with FRpeak as the clay angle.
                If KaTEMPpk > 0.0 Then
                    KaEquivalentPK(tempI) = CalcEquivalentK(KaTEMPpk, Ytop - Ybot, SVEactive, minKa)

                    tempECHO = tempECHO + Space2 + "* Layer " & tempI & " KaPK = DXFpk / [(ELtop - Elbot) x SVEaverage]= " &
                    Math.Round(KaTEMPpk, 3) & "/[" &
                    Math.Round(Ytop, 3) & " - " & Math.Round(Ybot, 3) & ") x " &
                    Math.Round(SVEactive, 3) & "] = " & Math.Round(KaEquivalentPK(tempI), 4) & vbNewLine
                Else
                    tempECHO = tempECHO + Space2 + "* Layer " & tempI & " wedge analysis resulted in negative KaPK. "
                    tempLayer = ModMain.SoilAt_XYZ_BASE(MyN, Eactive, 0.5 * (ElBox(iBOT) + ElBox(iBOT + 1)), DS, EQboring, MySoils, tempUserCode, True, False, False, P3, 0.0)
                    If tempLayer.SoilType = 1 Then
                        KaEquivalentPK(tempI) = MODsoils.Rankine_Ka(tempLayer.FRpeak, True)
                        tempECHO = tempECHO + " Use clay FRpk = " & Math.Round(tempLayer.FRpeak * 180 / Math.PI, 3) & " deg, Rankine KaPK= " & Math.Round(KaEquivalentPK(tempI), 4) & vbNewLine
                    Else
                        KaEquivalentPK(tempI) = MODsoils.Rankine_Ka(tempLayer.FR, True)
                        tempECHO = tempECHO + " Replace sand type FR = " & Math.Round(tempLayer.FR * 180 / Math.PI, 3) & " deg, Rankine n KaPK= " & Math.Round(KaEquivalentPK(tempI), 4) & " (not used)" & vbNewLine
                    End If
                End If

                ' Produces KaEquivalent for this layer by matching the layer's total force share
                ' RXact2 over nodes iBOXtop..iBOXfar. It also returns Cnew for the layer; a
                ' negative Ka signals that no fit was found.
                ReadjustKaToMatchFX(MyN, WactualTEMP, DR_Side, iBOXtop, iBOXfar, RXact2, KaEquivalent(tempI), CtactFactor, Cnew(iBOT), IdenticalWall, Eactive, Xcrit(iBOT), Zcrit(iBOT), Ystar)
                ' A negative fitted Ka, including the initial -1 if left unchanged, is replaced by
                ' the Rankine Ka from FR for any soil type.
                If KaEquivalent(tempI) < 0 Then
                    tempECHO = tempECHO + Space2 + "* Layer " & tempI &
                        " equivalent Ka (used for non-clay layers), could not determine the proper value of Ka most likely due to high cohesion. " & vbNewLine
                    tempLayer = ModMain.SoilAt_XYZ_BASE(MyN, Eactive, 0.5 * (ElBox(iBOT) + ElBox(iBOT + 1)), DS, EQboring, MySoils, tempUserCode, True, False, False, P3, 0.0)
                    KaEquivalent(tempI) = MODsoils.Rankine_Ka(tempLayer.FR, True)
                    tempECHO = tempECHO + Space2 + "*        Replace sand type FR = " & Math.Round(tempLayer.FR * 180 / Math.PI, 3) & " deg, Rankine Ka= " & Math.Round(KaEquivalent(tempI), 4) & vbNewLine
                Else
                    tempECHO = tempECHO + Space2 + "* Layer " & tempI &
                    " equivalent Ka (used for non-clay layers), KaWedge = " & Math.Round(KaEquivalent(tempI), 4) & vbNewLine
                End If
            End If
        Next


        ' Last layer of pass 2: same steps as the loop, but the bottom is YwStageBot rather than
        ' the next layer's top.
        iBOT = Nlayers
        ' Brings tempI to Nlayers, matching the index used for the last layer in pass 1.
        tempI = tempI + 1
        If ElBox(iBOT) > YwStageBot Then
            Ytop = Math.Min(ElBox(iBOT), YwStageTop)
            Ybot = YwStageBot
            iBOXtop = MOD_Walls.Find_iAtEL(WactualTEMP, Ytop)
            iBOXfar = MOD_Walls.Find_iAtEL(WactualTEMP, Ybot)
            SVEactive = AverageSoilVerticalForceOnWallSide(WactualTEMP, MyN, iBOXtop, iBOXfar, False, DR_Side,
                                         False, 0.0)

            If tempI = 1 Then
                RXact2 = RXact(tempI)
                KaTEMP = RXactCV(tempI)
                KaTEMPpk = RXactPK(tempI)
            Else
                RXact2 = RXact(tempI) - RXact(tempI - 1)
                KaTEMP = RXactCV(tempI) - RXactCV(tempI - 1)
                KaTEMPpk = RXactPK(tempI) - RXactPK(tempI - 1)
            End If
            If KaTEMP > 0.0 Then
                KaEquivalentCV(tempI) = CalcEquivalentK(KaTEMP, Ytop - Ybot, SVEactive, minKa)

                tempECHO = tempECHO + Space2 + "* Layer " & tempI & " KaCV = DXFcv / [(ELtop - Elbot) x SVEaverage]= " &
                  Math.Round(KaTEMP, 3) & "/[" &
                  Math.Round(Ytop, 3) & " - " & Math.Round(Ybot, 3) & ") x " &
                  Math.Round(SVEactive, 3) & "] = " & Math.Round(KaEquivalentCV(tempI), 4) & vbNewLine
            Else
                tempECHO = tempECHO + Space2 + "* Layer " & tempI & " wedge analysis resulted in negative KaCV. "
                ' Mid-depth for the fallback soil lookup lies between the layer top and the active
                ' bottom, not the next layer's top.
                tempLayer = ModMain.SoilAt_XYZ_BASE(MyN, Eactive, 0.5 * (ElBox(iBOT) + YwStageBot), DS, EQboring, MySoils, tempUserCode, True, False, False, P3, 0.0)
                If tempLayer.SoilType = 1 Then
                    KaEquivalentCV(tempI) = MODsoils.Rankine_Ka(tempLayer.FRcv, True)
                    tempECHO = tempECHO + " Use clay FRcv = " & Math.Round(tempLayer.FRcv * 180 / Math.PI, 3) & " deg, Rankine KaCV= " & Math.Round(KaEquivalentCV(tempI), 4) & vbNewLine
                Else
                    KaEquivalentCV(tempI) = MODsoils.Rankine_Ka(tempLayer.FR, True)
                    tempECHO = tempECHO + " Replace sand type FR = " & Math.Round(tempLayer.FR * 180 / Math.PI, 3) & " deg, Rankine n KaCV= " & Math.Round(KaEquivalentCV(tempI), 4) & " (not used)" & vbNewLine
                End If
            End If
            If KaTEMPpk > 0.0 Then
                KaEquivalentPK(tempI) = CalcEquivalentK(KaTEMPpk, Ytop - Ybot, SVEactive, minKa)

                tempECHO = tempECHO + Space2 + "* Layer " & tempI & " KaPK = DXFpk / [(ELtop - Elbot) x SVEaverage]= " &
                  Math.Round(KaTEMPpk, 3) & "/[" &
                  Math.Round(Ytop, 3) & " - " & Math.Round(Ybot, 3) & ") x " &
                  Math.Round(SVEactive, 3) & "] = " & Math.Round(KaEquivalentPK(tempI), 4) & vbNewLine
            Else
                tempECHO = tempECHO + Space2 + "* Layer " & tempI & " wedge analysis resulted in negative KaPK. "
                tempLayer = ModMain.SoilAt_XYZ_BASE(MyN, Eactive, 0.5 * (ElBox(iBOT) + YwStageBot), DS, EQboring, MySoils, tempUserCode, True, False, False, P3, 0.0)
                If tempLayer.SoilType = 1 Then
                    KaEquivalentPK(tempI) = MODsoils.Rankine_Ka(tempLayer.FRpeak, True)
                    tempECHO = tempECHO + " Use clay FRpk = " & Math.Round(tempLayer.FRpeak * 180 / Math.PI, 3) & " deg, Rankine KaPK= " & Math.Round(KaEquivalentPK(tempI), 4) & vbNewLine
                Else
                    KaEquivalentPK(tempI) = MODsoils.Rankine_Ka(tempLayer.FR, True)
                    tempECHO = tempECHO + " Replace sand type FR = " & Math.Round(tempLayer.FR * 180 / Math.PI, 3) & " deg, Rankine n KaPK= " & Math.Round(KaEquivalentPK(tempI), 4) & " (not used)" & vbNewLine
                End If
            End If


            ' Cnew, Xcrit and Zcrit are indexed by iBOT, which equals tempI = Nlayers here.
            ReadjustKaToMatchFX(MyN, WactualTEMP, DR_Side, iBOXtop, iBOXfar, RXact2, KaEquivalent(tempI), CtactFactor, Cnew(iBOT), IdenticalWall, Eactive, Xcrit(iBOT), Zcrit(iBOT), Ystar)
            If KaEquivalent(tempI) < 0 Then
                tempECHO = tempECHO + Space2 + "* Layer " & tempI & " equivalent Ka (used for non-clay layers), could not determine the proper value of Ka most likely due to high cohesion. " & vbNewLine
                tempLayer = ModMain.SoilAt_XYZ_BASE(MyN, Eactive, 0.5 * (ElBox(iBOT) + YwStageBot), DS, EQboring, MySoils, tempUserCode, True, False, False, P3, 0.0)
                KaEquivalent(tempI) = MODsoils.Rankine_Ka(tempLayer.FR, True)
                tempECHO = tempECHO + Space2 + "*        Replace sand type FR = " & Math.Round(tempLayer.FR * 180 / Math.PI, 3) & " deg, Rankine n Ka= " & Math.Round(KaEquivalent(tempI), 4) & vbNewLine
            Else

                ' This line only writes a trace message; the Ka value is not changed by this
                ' statement.
                If KaEquivalent(tempI) < minKa Then tempECHO = tempECHO + Space2 + "* Layer " & tempI & " wedge Ka too small = " & Math.Round(KaEquivalent(tempI), 3) & " set minKa= " & minKa & vbNewLine
                tempECHO = tempECHO + Space2 + "* Layer " & tempI & " equivalent Ka (used for non-clay layers), KaWedge = " & Math.Round(KaEquivalent(tempI), 4) & vbNewLine
            End If

        End If
        ' Blank line separates this wall's trace from the next block appended to tempECHO.
        tempECHO = tempECHO + vbNewLine
    End Sub


End Module
End Namespace
