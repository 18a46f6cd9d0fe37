' Calibrates earth-pressure coefficients so that spring pressures on one wall side reproduce a
' target horizontal force. GenerateEquivalentKp builds a boring at the wall and prepares a
' temporary copy of the wall with unit factors. It then computes cumulative passive-wedge forces
' layer by layer, turns each layer's force increment into CV and PK equivalent Kp values, and
' calls ReadjustKpToMatchFX to find the Kp whose pressures reproduce that increment.
' ReadjustKaToMatchFX does the same on the active side, writing pressures through ResetKa; when
' the Rankine Ka is exactly 1 it scales cohesion through AlphaC instead of Ka. Both readjust
' routines overwrite pressures in the WallResults they receive, and GenerateEquivalentKp passes
' them its temporary copy.
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_Functions
Imports DEEPEX2014.MOD_Lines
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_ScratchWriter
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MODwater
Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' Iterates Ka (or, when Ka is 1, a cohesion multiplier) until the active force between nodes
    ''' iTOP and iBOT lies within TOLERANCE of FX, returning the result in KaNEW and CaNew. If it
    ''' does not converge it returns silently, and KaNEW and CaNew keep whatever values they held
    ''' before the loop.
    ''' </summary>
    Public Sub ReadjustKaToMatchFX(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef iTOP As Integer, ByRef iBOT As Integer, ByRef FX As Double, ByRef KaNEW As Double, ByRef TOLERANCE As Double, ByRef CaNew As Double, ByRef OptionLimitNegativeB As Boolean, ByRef MyX As Double, ByRef MyXwedge As Double, ByRef MyZwedge As Double, ByRef ZSurfaceAtMyX As Double)

        Dim iBm As Integer

        Dim Ka As Double
        Dim RX As Double

        Dim FDFstep As Double
        Dim Cost As Double
        Dim MAXcount As Integer
        Dim Counter As Integer

        Dim Dc As Double

        Dim AlphaC As Double
        Dim DCa As Double


        Dim OptimumFound As Boolean

        AlphaC = 1.0#

        ' Fixed step used whenever the proportional update cannot be applied.
        FDFstep = 0.01
        MAXcount = 100

        iBm = System.Math.Max(iBOT, 0)

        Counter = 0
        ' Any side value other than -1 is treated as the right side here.
        If MySide = -1 Then
            Ka = Rankine_Ka(MyW.SpLI(iBm).Fr(MyN), True)
            CaNew = MyW.SpLI(iBm).c(MyN)
        Else
            Ka = Rankine_Ka(MyW.SpRI(iBm).Fr(MyN), True)
            CaNew = MyW.SpRI(iBm).c(MyN)
        End If
        ' Dc remembers the starting Ka to pick the update strategy, and DCa is the base cohesion
        ' that AlphaC scales.
        Dc = Ka
        DCa = CaNew

        ' With a Rankine Ka of exactly 1, Ka is fixed at this elevation ratio and only AlphaC is
        ' iterated. Example: surface 10, wedge Z 6, bottom elevation 2 gives (10+6-4)/(2*8) =
        ' 0.75.
        If Dc = 1.0# Then ' kp=1 acrive pressure=-2c*alphaC*sqrt(1) i.e. a tensile force
            Ka = (ZSurfaceAtMyX + MyZwedge - 2.0# * MyW.RES.EL(iBOT)) / (2.0# * (ZSurfaceAtMyX - MyW.RES.EL(iBOT)))
            KaNEW = Ka
        End If

        OptimumFound = False

        While OptimumFound = False
            Counter = Counter + 1
            ' Active pressures over the range are refreshed before the resultant is measured.
            Drive_Ka(MyN, MyW, MySide, iTOP, iBOT)
            RX = SoilForceOnWallSide(MyW, MyN, iTOP, iBOT, False, MySide, False, 0.0#)

            Cost = FX - RX

            ' Accepts a band around FX; FX=100 with TOLERANCE 0.01 accepts RX from 99 to 101.
            If (RX >= FX * (1.0# - TOLERANCE)) And (RX <= FX * (1 + TOLERANCE)) Then
                ' optimum Ka found
                KaNEW = Ka
                CaNew = AlphaC * DCa
                OptimumFound = True
            Else
                ' Counter is incremented before this test, so the routine gives up on the 101st
                ' miss after 100 updates.
                If Counter > MAXcount Then
                    Exit Sub
                End If

                If Dc = 1.0# Then
                    ' A zero RX would divide by zero, and a zero AlphaC cannot be rescaled, so a
                    ' fixed step toward FX is taken instead.
                    If RX = 0 Or AlphaC = 0 Then
                        If FX > RX Then
                            AlphaC = AlphaC + FDFstep
                        Else
                            AlphaC = AlphaC - FDFstep
                        End If
                    Else
                        ' Proportional update equal to AlphaC*FX/RX. Example: FX=120 and RX=100
                        ' scale AlphaC from 1.0 to 1.2.
                        AlphaC = AlphaC * (1.0# + Cost / RX)
                    End If
                    AlphaC = System.Math.Max(AlphaC, 0)
                Else
                    ' weak but neccessary condition for local convergence of secant method
                    If RX > 0 And Cost < 0 And System.Math.Abs(Cost) > RX Then
                        ' This branch is reached only when FX is negative, because Cost < -RX
                        ' means FX < 0. Scaling by FX/RX would then flip the sign of Ka, so Ka is
                        ' stepped down instead.
                        Ka = Ka - FDFstep
                    ElseIf RX <= 0 Then
                        If FX > RX Then
                            Ka = Ka + FDFstep
                        Else
                            Ka = Ka - FDFstep
                        End If
                    ElseIf RX > 0 Then
                        ' Ka becomes Ka*FX/RX. Example: Ka 0.3, FX 90 and RX 120 give 0.225.
                        Ka = Ka * (1.0# + Cost / RX)
                    End If
                    ' Ka is kept non-negative so the Sqrt in ResetKa stays defined.
                    Ka = System.Math.Max(Ka, 0)
                End If
                ' The new coefficient is written into the pressure arrays that the next iteration
                ' measures.
                ResetKa(MyN, MyW, iTOP, iBOT, Ka, MySide, OptionLimitNegativeB, AlphaC)
            End If
        End While
    End Sub
    ''' <summary>
    ''' Writes active pressure Sa = K*Sv - 2*c*sqrt(K)*AlphaC on one side over nodes iTop..iBot.
    ''' Example: K 0.3, Sv 100, c 10 and AlphaC 1 give 30 - 10.95 = 19.05. Sides other than -1 and 1
    ''' change nothing.
    ''' </summary>
    Public Sub ResetKa(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef iTop As Integer, ByRef iBot As Integer, ByRef KaNEW As Double, ByRef SIDE As Integer, ByVal LimitNegative As Boolean, ByRef AlphaC As Double)
        Dim i As Integer
        If SIDE = -1 Then
            i = iTop
            MyW.SpLJ(i).Sa(MyN) = KaNEW * MyW.SvL(i, MyN) - 2.0# * MyW.SpLJ(i).c(MyN) * System.Math.Sqrt(KaNEW) * AlphaC
            For i = iTop + 1 To iBot - 1
                MyW.SpLI(i).Sa(MyN) = KaNEW * MyW.SvL(i, MyN) - 2.0# * MyW.SpLI(i).c(MyN) * System.Math.Sqrt(KaNEW) * AlphaC
                MyW.SpLJ(i).Sa(MyN) = KaNEW * MyW.SvL(i, MyN) - 2.0# * MyW.SpLJ(i).c(MyN) * System.Math.Sqrt(KaNEW) * AlphaC
            Next i
            i = iBot
            MyW.SpLI(i).Sa(MyN) = KaNEW * MyW.SvL(i, MyN) - 2.0# * MyW.SpLI(i).c(MyN) * System.Math.Sqrt(KaNEW) * AlphaC
        End If
        If SIDE = 1 Then
            i = iTop
            MyW.SpRJ(i).Sa(MyN) = KaNEW * MyW.SvR(i, MyN) - 2.0# * MyW.SpRJ(i).c(MyN) * System.Math.Sqrt(KaNEW) * AlphaC
            For i = iTop + 1 To iBot - 1
                MyW.SpRI(i).Sa(MyN) = KaNEW * MyW.SvR(i, MyN) - 2.0# * MyW.SpRI(i).c(MyN) * System.Math.Sqrt(KaNEW) * AlphaC
                MyW.SpRJ(i).Sa(MyN) = KaNEW * MyW.SvR(i, MyN) - 2.0# * MyW.SpRJ(i).c(MyN) * System.Math.Sqrt(KaNEW) * AlphaC
            Next i
            i = iBot
            MyW.SpRI(i).Sa(MyN) = KaNEW * MyW.SvR(i, MyN) - 2.0# * MyW.SpRI(i).c(MyN) * System.Math.Sqrt(KaNEW) * AlphaC
        End If

        ' Optional clamp that removes tensile (negative) pressures after they are computed.
        If LimitNegative = True Then
            If SIDE = -1 Then
                i = iTop
                MyW.SpLJ(i).Sa(MyN) = Math.Max(MyW.SpLJ(i).Sa(MyN), 0.0#)
                For i = iTop + 1 To iBot - 1
                    MyW.SpLI(i).Sa(MyN) = Math.Max(MyW.SpLI(i).Sa(MyN), 0.0#)
                    MyW.SpLJ(i).Sa(MyN) = Math.Max(MyW.SpLJ(i).Sa(MyN), 0.0#)
                Next i
                i = iBot
                MyW.SpLI(i).Sa(MyN) = Math.Max(MyW.SpLI(i).Sa(MyN), 0.0#)
            End If
            If SIDE = 1 Then
                i = iTop
                MyW.SpRJ(i).Sa(MyN) = Math.Max(MyW.SpRJ(i).Sa(MyN), 0.0#)
                For i = iTop + 1 To iBot - 1
                    MyW.SpRI(i).Sa(MyN) = Math.Max(MyW.SpRI(i).Sa(MyN), 0.0#)
                    MyW.SpRJ(i).Sa(MyN) = Math.Max(MyW.SpRJ(i).Sa(MyN), 0.0#)
                Next i
                i = iBot
                MyW.SpRI(i).Sa(MyN) = Math.Max(MyW.SpRI(i).Sa(MyN), 0.0#)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Outputs are arrays indexed 1..layer count; only layers that reach into the passive zone get
    ''' values. Those layers receive wedge forces, CV/PK equivalent Kp, a calibrated Kp in
    ''' KpEquivalent and cohesion in Cnew, and every step is logged into tempECHO.
    ''' </summary>
    Public Sub GenerateEquivalentKp(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef R_Side As Integer, ByRef MyWactual As WallResults, ByRef iW As Integer, ByRef KpEquivalent() As Double, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef RXpass() As Double, ByRef Xcrit() As Double, ByRef Zcrit() As Double, ByRef Cnew() As Double, ByRef OptionLimitNegativeB As Boolean, ByRef UseClayCB As Boolean, ByRef RXpassCV() As Double, ByRef RXpassPK() As Double, ByRef KpEquivalentCV() As Double, ByRef KpEquivalentPK() As Double, ByRef tempECHO As String, ByRef tempSpace As String, ByRef MyXML As MyXML_Result, ByRef MyScratch As ScratchWriter, ByRef p3 As Project3D_Deep)

        'this function generates a bore hole (of type MOD_BoringClass.Boring) at the wall location
        'then it calculates equivalent Kp for each layer from the wedge Force
        Dim MyB As New Boring(False, False)
        Dim tempSpace2 As String = tempSpace & tempSpace
        DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, DS.Staging(iW).MyWall.X, DS, MyB, MySoils, p3)


        Dim i, ncvLayers As Integer
        ' The ReDims below size each array to Nlayers+1, so layer i uses index i and index 0 stays
        ' unused.
        ncvLayers = MyB.Nlayers
        Dim z_toplayer(ncvLayers) As Double


        ReDim KpEquivalent(ncvLayers)
        ReDim KpEquivalentCV(ncvLayers)
        ReDim KpEquivalentPK(ncvLayers)
        ReDim Xcrit(ncvLayers)
        ReDim Zcrit(ncvLayers)
        ReDim Cnew(ncvLayers)
        ReDim RXpass(ncvLayers)
        ReDim RXpassCV(ncvLayers)
        ReDim RXpassPK(ncvLayers)
        Dim RXi, RXiCV, RXiPK As Double

        Dim TOP_PASSIVE_ZONE, BOT_PASSIVE_ZONE As Double
        Dim ELtop, ELbot As Double
        Dim PenLimsX, RXanet As Double
        Dim Tol, Tol2, CostM As Double, CostDeltaK As Double
        Dim PlXi(), PlZ(), PeetCostN(), CostNEW(), CostOLD() As Double
        Tol = 0.01
        Tol2 = 0.0000001
        ReDim PeetCostN(ncvLayers)

        Dim Y_SurfaceAtW As Double
        Dim iL1 As Integer




        For i = 1 To ncvLayers
            z_toplayer(i) = MyB.MyLayers(i).EL
            ' -1 marks layers that no wedge analysis reaches.
            KpEquivalent(i) = -1.0#

        Next i

        ' BOT_PASSIVE_ZONE holds the upper elevation (wall top) and TOP_PASSIVE_ZONE the lower one
        ' (wall bottom). A wall index other than 0 or 1 leaves both at zero.
        Select Case iW
            Case 0
                BOT_PASSIVE_ZONE = DS.Staging(0).S(MyN).WallTopActive
                TOP_PASSIVE_ZONE = DS.Staging(0).S(MyN).WallBottomActive
                PenLimsX = DS.Staging(0).MyWall.X
                If R_Side = 1 Then
                    ' On the right side the analysis point moves to the first right-surface point,
                    ' and the upper limit is capped by its elevation.
                    PenLimsX = DS.Staging(0).S(MyN).SurfaceR(0).X
                    BOT_PASSIVE_ZONE = Math.Min(BOT_PASSIVE_ZONE, DS.Staging(0).S(MyN).SurfaceR(0).Y)
                Else
                    ' On the left side the cap uses the last point of the left surface, while the
                    ' x stays at the wall.
                    BOT_PASSIVE_ZONE = Math.Min(BOT_PASSIVE_ZONE, DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y)
                End If
            Case 1
                BOT_PASSIVE_ZONE = DS.Staging(1).S(MyN).WallTopActive
                TOP_PASSIVE_ZONE = DS.Staging(1).S(MyN).WallBottomActive
                PenLimsX = DS.Staging(1).MyWall.X
                If R_Side = 1 Then
                    PenLimsX = DS.Staging(1).S(MyN).SurfaceR(0).X
                    BOT_PASSIVE_ZONE = Math.Min(BOT_PASSIVE_ZONE, DS.Staging(1).S(MyN).SurfaceR(0).Y)
                Else
                    BOT_PASSIVE_ZONE = Math.Min(BOT_PASSIVE_ZONE, DS.Staging(1).S(MyN).SurfaceL(DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)).Y)
                End If

        End Select

        If iW = 0 Then
            tempECHO = tempECHO & tempSpace & "* Passive wedge analysis is performed for left wall stage " & MyN & " at x= " & PenLimsX & " " & DS.ProjectInfo.UnitL & vbCrLf
        ElseIf iW = 1 Then
            tempECHO = tempECHO & tempSpace & "* Passive wedge analysis is performed for right wall stage " & MyN & " at x= " & PenLimsX & " " & DS.ProjectInfo.UnitL & vbCrLf
        End If
        tempECHO = tempECHO & tempSpace2 & "* Kp parameters here do not include modifications for design approach Driving earth and Passive resistance factors (will be applied later)" & vbCrLf


        ' This elevation is later passed to ReadjustKpToMatchFX as the surface level at the
        ' analysis x.
        Y_SurfaceAtW = Y_SurfaceGeneral(MyN, PenLimsX, DS, p3)                     'here compute ground surface elevation at x=xW

        Dim iAt, MyStages, i_CV1 As Integer


        Dim MyWtemp As New WallResults
        CostM = -1.0#
        CostDeltaK = 0.05
        MyStages = DS.GetNumberOfStages()

        Try
            ' Works on a copy so that the recalibrated pressures never touch MyWactual. Any
            ' exception is shown in a message box and execution continues.
            CopyWall(MyWactual, MyWtemp, MyStages, True, True, True, True, True, DS, False, 0, True, True, True, iW, True, False, False)
            ' Unit factors keep the computed coefficients unfactored, as the echo line above
            ' states.
            MyWtemp.S = 1.0
            MyWtemp.Sact = 1.0
            MyWtemp.Spass = 1.0


        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try

        ' For walls that are not CB type, the BL and BR angles at every node are reset to Asin(1),
        ' which is pi/2.
        If DS.Staging(iW).MyWall.WallType() <> WallUnits.CB_WALL Then
            ReDim MyWtemp.BL(MyWtemp.RES.M.GetUpperBound(0))
            ReDim MyWtemp.BR(MyWtemp.RES.M.GetUpperBound(0))
            For i = 0 To MyWtemp.Nd()
                MyWtemp.BL(i) = Math.Asin(1.0#)
                MyWtemp.BR(i) = Math.Asin(1.0#)
            Next i
        End If

        ' Prepares springs, soil strengths, water pressures and vertical stresses for this stage
        ' before Resist_Kp fills passive pressures on R_Side, which ReadjustKpToMatchFX later
        ' rescales.
        Activate_Springs(MyN, MyWtemp, DS.Staging(iW).S(MyN), DS, iW, DS.Staging(iW).MyWall)

        SetUp_SoilSpringStrengthsOneStage(MyN, MyB, MyWtemp, DS.Staging(iW).S(MyN), DS.Water(0, MyN), MySoils, tempUserCode, DS, iW, False, DS.Staging(iW).MyWall, p3.Soils, p3)   'set soil springs for stage LR based on soil database and Diagram


        ' Water pressures are computed only when a groundwater mode is set.
        If DS.Water(0, MyN).Mode <> GroundWaterModes.NO_WATER Then Calculate_WaterPressures(MyN, MyWtemp, DS.Staging(iW).S(MyN), DS.Water(iW, MyN), MyB, DS.ProjectInfo, MySoils, tempUserCode, DS, False, DS.Staging(iW).MyWall, True, MyScratch, p3)
        Calculate_VerticalStresses_Soil(MyN, DS.Staging(iW).MyWall, MyB, DS.Staging(iW).S(MyN), DS.Staging(0).Water, DS.ProjectInfo.UnitSystem, MySoils, DS.ProjectInfo, DS, iW, False, tempUserCode, True, MyXML, DS.Staging(iW).Wres, p3)
        SV_Springs(MyN, MyWtemp)


        SetUp_SPRpressures(MyN, MyWtemp, DS.Staging(0).S(MyN), False, MyXML, DS.Staging(iW).MyWall, p3.Soils, p3.GeneralInfo)
        Resist_Kp(MyN, MyWtemp, R_Side)


        ' First pass: for each layer reaching into the passive zone, the wedge force is the
        ' cumulative force from the surface down to that layer's bottom.
        For i = 1 To ncvLayers - 1
            ' The layer bottom (the next layer's top) is clipped so that it never goes below the
            ' wall bottom.
            ELtop = Math.Max(TOP_PASSIVE_ZONE, z_toplayer(i + 1))
            ' the wall bottom is above layer i but wall bottom is bellow layer i+1
            If (z_toplayer(i) > TOP_PASSIVE_ZONE And ELtop < BOT_PASSIVE_ZONE) Then
                tempECHO = tempECHO & tempSpace & tempSpace & "*Start passive wedge analysis Layer " & i & ": Top elevation= " & BOT_PASSIVE_ZONE & ", Bottom Elevation= " & z_toplayer(i) & vbCrLf
                iAt = R_Side
                ' Tol2 places the evaluation point just above the boundary. Xcrit(i) and Zcrit(i)
                ' receive the critical wedge location used later in calibration.
                RXi = PassiveWedgeForce_AtXZ(MyN, iAt, DS.Water(iW, MyN), PenLimsX, ELtop + Tol2, MyWtemp, DS.Staging(iW).S(MyN), DS.Staging(0).S(MyN), DS.ProjectInfo.UnitSystem, MySoils, MyB, tempUserCode, DS, True, PlXi, PlZ, PeetCostN, Xcrit(i), Zcrit(i), True, CostNEW, CostOLD, RXiCV, RXiPK, DS.Staging(iW).MyWall, p3)
                RXpass(i) = RXi
                RXpassCV(i) = RXiCV
                RXpassPK(i) = RXiPK
                tempECHO = tempECHO & tempSpace & tempSpace & "*End passive wedge Layer " & i & ". Total wedge forces with factors RXpass = " & Math.Round(RXpass(i), 2) & ", RXpassCV = " & Math.Round(RXpassCV(i), 2) & ", RXpassPK = " & Math.Round(RXpassPK(i), 2) & vbCrLf
            End If
        Next i

        ' The last layer has no layer below it, so its wedge is taken down to the wall bottom.
        If z_toplayer(ncvLayers) > TOP_PASSIVE_ZONE Then
            i = ncvLayers
            tempECHO = tempECHO & tempSpace & tempSpace & "*Start passive wedge analysis Layer " & i & ": Top elevation= " & BOT_PASSIVE_ZONE & ", Bottom Elevation= " & z_toplayer(i) & vbCrLf
            iAt = R_Side
            RXi = PassiveWedgeForce_AtXZ(MyN, iAt, DS.Water(iW, MyN), PenLimsX, TOP_PASSIVE_ZONE + Tol2, MyWtemp, DS.Staging(iW).S(MyN), DS.Staging(0).S(MyN), DS.ProjectInfo.UnitSystem, MySoils, MyB, tempUserCode, DS, True, PlXi, PlZ, PeetCostN, Xcrit(i), Zcrit(i), True, CostNEW, CostOLD, RXiCV, RXiPK, DS.Staging(iW).MyWall, p3)
            RXpass(i) = RXi
            RXpassCV(i) = RXiCV
            RXpassPK(i) = RXiPK

            tempECHO = tempECHO & tempSpace & tempSpace & "*End passive wedge Layer " & i & ". Total wedge forces with factors RXpass = " & Math.Round(RXpass(i), 2) & ", RXpassCV = " & Math.Round(RXpassCV(i), 2) & ", RXpassPK = " & Math.Round(RXpassPK(i), 2) & vbCrLf


        End If


        Dim isubLayer As Integer


        isubLayer = 0
        ' isubLayer is incremented on every pass, so it always equals i.
        For i = 1 To ncvLayers - 1
            isubLayer = isubLayer + 1
            If (z_toplayer(i) > TOP_PASSIVE_ZONE And z_toplayer(i + 1) < BOT_PASSIVE_ZONE) Then
                ELtop = Math.Min(z_toplayer(i), BOT_PASSIVE_ZONE)
                ELbot = Math.Max(z_toplayer(i + 1), TOP_PASSIVE_ZONE)
                iL1 = Find_iAtEL(MyWtemp, ELtop)
                i_CV1 = Find_iAtEL(MyWtemp, ELbot)
                ' RXanet is the average vertical stress over the clipped layer's nodes, the
                ' denominator in the Kp formula echoed below.
                RXanet = AverageSoilVerticalForceOnWallSide(MyWtemp, MyN, iL1, i_CV1, False, R_Side, False, 0.0#)
                If isubLayer = 1 Then
                    RXi = RXpass(isubLayer)
                    RXiCV = RXpassCV(isubLayer)
                    RXiPK = RXpassPK(isubLayer)
                Else
                    ' Each layer's share is the difference of cumulative forces. Example: 50
                    ' through layer 1 and 130 through layer 2 give layer 2 a share of 80. A
                    ' predecessor that was never analysed keeps RXpass at 0, so the layer takes
                    ' the full cumulative value.
                    RXi = RXpass(isubLayer) - RXpass(isubLayer - 1)
                    RXiCV = RXpassCV(isubLayer) - RXpassCV(isubLayer - 1)
                    RXiPK = RXpassPK(isubLayer) - RXpassPK(isubLayer - 1)
                End If

                ' As echoed for the last layer, K = force / (thickness * average vertical stress).
                ' Example: 80 / (2 * 20) = 2.0.
                KpEquivalentCV(isubLayer) = CalcEquivalentK(RXiCV, ELtop - ELbot, RXanet, CostDeltaK)
                KpEquivalentPK(isubLayer) = CalcEquivalentK(RXiPK, ELtop - ELbot, RXanet, CostDeltaK)
                ' Calibrates Kp so the spring pressures between the two nodes sum to the layer's
                ' total wedge force; the matching cohesion goes to Cnew(i).
                ReadjustKpToMatchFX(MyN, MyWtemp, R_Side, iL1, i_CV1, RXi, KpEquivalent(isubLayer), Tol, Cnew(i), PenLimsX, Xcrit(i), Zcrit(i), Y_SurfaceAtW)

            End If
        Next i
        ' The last layer repeats the same steps with its bottom fixed at the wall bottom, and it
        ' also writes the echo lines.
        i = ncvLayers
        isubLayer = isubLayer + 1
        If (z_toplayer(i) > TOP_PASSIVE_ZONE) Then
            ELtop = Math.Min(z_toplayer(i), BOT_PASSIVE_ZONE)
            ELbot = TOP_PASSIVE_ZONE
            iL1 = Find_iAtEL(MyWtemp, ELtop)
            i_CV1 = Find_iAtEL(MyWtemp, ELbot)
            RXanet = AverageSoilVerticalForceOnWallSide(MyWtemp, MyN, iL1, i_CV1, False, R_Side, False, 0.0#)
            If isubLayer = 1 Then
                RXi = RXpass(isubLayer)
                RXiCV = RXpassCV(isubLayer)
                RXiPK = RXpassPK(isubLayer)
            Else
                RXi = RXpass(isubLayer) - RXpass(isubLayer - 1)
                RXiCV = RXpassCV(isubLayer) - RXpassCV(isubLayer - 1)
                RXiPK = RXpassPK(isubLayer) - RXpassPK(isubLayer - 1)
            End If
            KpEquivalentCV(isubLayer) = CalcEquivalentK(RXiCV, ELtop - ELbot, RXanet, CostDeltaK)
            KpEquivalentPK(isubLayer) = CalcEquivalentK(RXiPK, ELtop - ELbot, RXanet, CostDeltaK)
            tempECHO = tempECHO & tempSpace & tempSpace & "* Layer " & isubLayer & " KpCV = DXFcv / [(ELtop - Elbot) x SVEaverage]= " & Math.Round(RXiCV, 3) & "/[" & Math.Round(ELtop, 3) & " - " & Math.Round(ELbot, 3) & ") x " & Math.Round(RXanet, 3) & "] = " & Math.Round(KpEquivalentCV(isubLayer), 4) & vbCrLf
            tempECHO = tempECHO & tempSpace & tempSpace & "* Layer " & isubLayer & " KpPK = DXFpk / [(ELtop - Elbot) x SVEaverage]= " & Math.Round(RXiPK, 3) & "/[" & Math.Round(ELtop, 3) & " - " & Math.Round(ELbot, 3) & ") x " & Math.Round(RXanet, 3) & "] = " & Math.Round(KpEquivalentPK(isubLayer), 4) & vbCrLf
            ReadjustKpToMatchFX(MyN, MyWtemp, R_Side, iL1, i_CV1, RXi, KpEquivalent(isubLayer), Tol, Cnew(i), PenLimsX, Xcrit(i), Zcrit(i), Y_SurfaceAtW)
            tempECHO = tempECHO & tempSpace & tempSpace & "* Layer " & isubLayer & " equivalent Kp (used for non-clay layers), KpWedge = " & Math.Round(KpEquivalent(isubLayer), 4) & vbCrLf


        End If
        tempECHO = tempECHO & vbCrLf

    End Sub

    ''' <summary>
    ''' Same iteration as ReadjustKaToMatchFX but on passive pressures. AlphaC is never changed
    ''' here, so CaNew always returns the base cohesion. KpNEW is preset only when the Rankine Kp is
    ''' 1, so in every other case a non-converged run leaves KpNEW as the caller passed it.
    ''' </summary>
    Public Sub ReadjustKpToMatchFX(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef iTOP As Integer, ByRef iBOT As Integer, ByRef FX As Double, ByRef KpNEW As Double, ByRef TOLERANCE As Double, ByRef CaNew As Double, ByRef MyX As Double, ByRef MyXwedge As Double, ByRef MyZwedge As Double, ByRef ZSurfaceAtMyX As Double)

        Dim iBm As Integer

        Dim Kp As Double
        Dim RX As Double

        Dim FDFstep As Double
        Dim Cost As Double
        Dim MAXcount As Integer
        Dim Counter As Integer

        Dim Dc As Double

        Dim AlphaC As Double
        Dim DCA As Double


        Dim OptimumFOund As Boolean

        AlphaC = 1.0#

        FDFstep = 0.01
        MAXcount = 100

        iBm = System.Math.Max(iBOT, 0)

        Counter = 0
        If MySide = -1 Then
            Kp = Rankine_Kp(MyW.SpLI(iBm).Fr(MyN), True)
            CaNew = MyW.SpLI(iBm).c(MyN)
        Else
            Kp = Rankine_Kp(MyW.SpRI(iBm).Fr(MyN), True)
            CaNew = MyW.SpRI(iBm).c(MyN)
        End If
        Dc = Kp
        DCA = CaNew

        If Dc = 1.0# Then
            KpNEW = Kp
        End If
        OptimumFOund = False
        While OptimumFOund = False
            Counter = Counter + 1
            ' Passive pressures are refreshed over the range before the resultant is measured.
            Resist_Kp(MyN, MyW, MySide, iTOP, iBOT)
            RX = SoilForceOnWallSide(MyW, MyN, iTOP, iBOT, False, MySide, False, 0.0#)

            Cost = FX - RX
            If (RX >= FX * (1.0# - TOLERANCE)) And (RX <= FX * (1 + TOLERANCE)) Then
                ' optimum Kp found
                KpNEW = Kp
                CaNew = AlphaC * DCA
                OptimumFOund = True
            ElseIf Counter > MAXcount Then
                Exit Sub
            Else
                ' True only for a negative FX, where scaling by FX/RX would make Kp negative.
                If RX > 0 And Cost < 0 And System.Math.Abs(Cost) > RX Then
                    Kp = Kp - FDFstep
                ElseIf RX <= 0 Then
                    If FX > RX Then
                        Kp = Kp + FDFstep
                    Else
                        Kp = Kp - FDFstep
                    End If
                ElseIf RX > 0 Then
                    ' Kp becomes Kp*FX/RX. Example: Kp 3.0, FX 330 and RX 300 give 3.3.
                    Kp = Kp * (1.0# + Cost / RX)
                End If
                Kp = System.Math.Max(Kp, 0)
                ' The clamped Kp is written into the pressure arrays that the next iteration
                ' measures.
                ResetKp(MyN, MyW, iTOP, iBOT, Kp, MySide, AlphaC)
            End If
        End While
    End Sub

End Module
End Namespace
