Imports DeepEx
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_BoringClass
Imports DeepEx2
Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports DEEPEX2014.MOD_SlopeActivePassive
Imports DEEPEX2014.MOD_SlopeStabl
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_StageClass


Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' MyN selects the stage column in every per-stage array read or written here (Fr, C, Sa,
    ''' SoilIndex, WpresL, WpresR). DR_Side 1 runs the right-side search and -1 the left-side
    ''' search; with any other value no wedge search runs and APA stays zero. The pressure stage
    ''' uses the left branch for DR_Side zero or below. Only the left search copies its forces into
    ''' PA.
    ''' </summary>
    Public Sub Calculate_ActiveP_Slope_Wall_WithActiveCFS_NewtonRapson(MyN As Integer, DR_Side As Integer, ByRef myW As WallResults, ByRef GWT As GroundWaterStageData, ByRef MyST As Stage, ByRef MySTF As Stage, ByRef MyB As Boring, PlaceInArray As Boolean, ByRef PA() As Double, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseOptimizationB As Boolean, ByRef TXT_Up As System.Windows.Forms.TextBox, ByRef UseCustomLineMode As Boolean, ByRef MyWinst As WallInstance, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef UserSoilCase1 As Integer, Optional IncludeSurchargeY As Boolean = False, Optional IncludeSurchargeX As Boolean = False)

        'calculate resultant active pressures for Slope
        'the forces are applied as the normal stress on the vertical slices

        Do
            Dim Jeval As Integer
            Dim ND As Integer
            Dim resF As Double
            Dim Y As Double
            Dim test As Double
            Dim hWidth As Double
            Dim iLSur As Integer
            Dim Tolerance As Double = 0.02
            Dim RLmin As Double
            Dim RLmax As Double
            Dim eFactor As Double = 1
            Dim iCount As Integer = 0
            ' Every per-node array below is sized 0 to Nd, so it holds one entry per depth node of
            ' the wall results.
            ND = myW.Nd
            Dim SW(ND) As Double
            Dim APA(ND) As Double
            Dim SoilRatio(ND) As Double
            Dim MaxMark As Integer = 10
            Dim JR As Integer
            Dim APA_Driving_Right() As Double
            Dim APA_Driving_Left() As Double
            Dim MODE As Integer
            Dim Wa_L As Double = 0.75
            Dim Wa_R As Double = 1.25
            ' Wa_L and Wa_R multiply the Rankine wedge width to give the inner and outer search
            ' limits. A zero minimum falls back to 0.75, and the maximum is raised so it is never
            ' below the minimum.
            Wa_L = MyST.WedgeSettings.Wedge_ACTmin
            Wa_R = MyST.WedgeSettings.Wedge_ACTmax
            If Wa_L = 0.0 Then Wa_L = 0.75
            Wa_R = Math.Max(Wa_R, Wa_L)
            Dim mACt As Double
            Dim W_maxL As Double
            Dim NoFail As Boolean
            Dim MINL As Double
            Dim MAXL As Double
            Dim L0 As Double
            Dim WaterEL As Double
            Dim WaterELR As Double
            Dim SX() As Double
            Dim SY() As Double
            Dim QTL As Double
            Dim QTR As Double

            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        ACTIVE PRESSURES DUE TO SOIL BASED ON A SLICE INTERGRATION METHOD")

            ' Fills WaterEL and WaterELR at the wall x. The left-side stress calls use WaterEL;
            ' the right-side calls and both level-ground calls use WaterELR.
            MyST.GetLeftRightWaterElev(WaterEL, WaterELR, myW.RES.x)

            ' mACt and W_maxL keep the starting factors so that each depth can restore them when
            ' optimization is off, while Wa_L and Wa_R may be widened during a search.
            NoFail = False
            mACt = Wa_L
            W_maxL = Wa_R
            Dim SRC As New SlopeSearch
            ' Both branches set all four automatic limits to zero, so the side does not change
            ' what SRC carries into SetOutOfPlane3Dlimits.
            If DR_Side <= 0 Then
                'no left failures are possible
                SRC.AUTO_XLmin = 0.0
                SRC.AUTO_XLmax = 0.0
                SRC.AUTO_XRmax = 0.0
                SRC.AUTO_XRmin = 0.0
            Else
                SRC.AUTO_XLmax = 0.0
                SRC.AUTO_XLmin = 0.0
                SRC.AUTO_XRmin = 0.0
                SRC.AUTO_XRmax = 0.0
            End If

            ' SX and SY receive the stage ground surface points and are passed unchanged to every
            ' wedge evaluation below.
            SlidingSurface.SetGroundSurfaceArray(MyN, DS, SX, SY, True)
            Dim CA As New CriticalFailureSearch
            CA.SetOutOfPlane3Dlimits(MyN, DS.Staging(0).MyWall, DS, SRC, P3)

            ' The out-of-plane limits found by CA become MINL and MAXL, which every wedge
            ' evaluation receives.
            MINL = CA.YlimMIN
            MAXL = CA.YlimMax

            ' set up the search array
            SRC.AUTO_Use = True
            SRC.Type = 1

            ' Right-side search. Nodes at or above the right ground surface get zero force, and
            ' the search runs from the next node down to Nd.
            If DR_Side = 1 Then
                ' iLSur is the node at the elevation of the first right surface point. It is
                ' clamped to 0 so that the zeroing loop and the height EL(iLSur) - EL(Jeval) stay
                ' in range.
                iLSur = Find_iAtEL(myW, MyST.SurfaceR(0).Y)
                iLSur = Math.Max(iLSur, 0)
                For Jeval = 0 To iLSur
                    APA(Jeval) = 0
                Next

                If iLSur < myW.Nd Then
                    For Jeval = iLSur + 1 To myW.Nd

                        ' Without optimization the factors are restored at every depth. With
                        ' optimization, factors widened at one depth carry over to the deeper
                        ' nodes.
                        If Not UseOptimizationB Then
                            Wa_L = mACt
                            Wa_R = W_maxL
                        End If
                        MODE = -1
                        APA_Driving_Left = Nothing
                        APA_Driving_Right = Nothing
                        ' This loop repeats the search at the same depth with wider limits, but
                        ' only when the best wedge lands on the outer limit and
                        ' WEDGE_ADJUST_FOR_LIMITS is set.
                        Do
                            JR = 0
                            APA(Jeval) = 0

                            test = 0.0
                            hWidth = Math.Min(0.25, 0.02 * (myW.RES.EL(iLSur) - myW.RES.EL(Jeval)))

                            ' The limits are the height above the node times a factor times
                            ' tan(45° - phi/2). For example, with height 10 and phi 30°, tan(30°)
                            ' = 0.577, so factors 0.75 and 1.25 give a band of 4.33 to 7.22
                            ' measured from SurfaceR(0).X.
                            RLmin = (myW.RES.EL(iLSur) - myW.RES.EL(Jeval)) * Wa_L * Math.Tan(Math.PI / 4 - myW.SpRJ(Jeval).Fr(MyN) / 2)
                            RLmax = (myW.RES.EL(iLSur) - myW.RES.EL(Jeval)) * Wa_R * Math.Tan(Math.PI / 4 - myW.SpRJ(Jeval).Fr(MyN) / 2)

                            ' L0 is the best wedge width from the previous depth, so deeper nodes
                            ' may search at least 40% beyond it. Before the first search
                            ' completes, L0 is zero and this has no effect.
                            If Jeval > 5 Then RLmax = Math.Max(RLmax, L0 * 1.4)

                            ' More than 10 nodes below the surface, optimization narrows the band
                            ' around the previous width. For example, with L0 = 5 and height 20,
                            ' RLmin = max(4.5, 0.5) = 4.5 and RLmax = 5 + 2 = 7.
                            If UseOptimizationB And Jeval > (iLSur + 10) Then
                                RLmin = Math.Max(L0 - 0.025 * (myW.RES.EL(iLSur) - myW.RES.EL(Jeval)), 0.025 * (myW.RES.EL(iLSur) - myW.RES.EL(Jeval)))
                                RLmax = L0 + 0.1 * (myW.RES.EL(iLSur) - myW.RES.EL(Jeval))
                            End If
                            ' hWidth can be zero only when the node sits at the surface elevation.
                            ' In that case a collapsed band is nudged open so that the later
                            ' bounds are not identical.
                            If hWidth = 0.0 Then
                                hWidth = 0.025 * MyWinst.L
                                If RLmax = RLmin Then
                                    If RLmax = myW.RES.x Then RLmax = MyST.SurfaceR(0).X + 0.01
                                    If RLmin = myW.RES.x Then RLmax = MyST.SurfaceR(0).X + 0.05 * MyWinst.L
                                End If
                            End If
                            JR = 0

                            Dim ActiveCx As Double = (MyST.SurfaceR(0).X + RLmax + MyST.SurfaceR(0).X + RLmin) / 2

                            ' The band midpoint computed just above is replaced: the search starts
                            ' at the Rankine wedge width measured from SurfaceR(0).X.
                            ActiveCx = MyST.SurfaceR(0).X + (myW.RES.EL(iLSur) - myW.RES.EL(Jeval)) * Math.Tan(Math.PI / 4 - (myW.SpRJ(Jeval).Fr(MyN) / 2))
                            ' The two flanking points are placed a tenth of the band width apart,
                            ' centred on the start. For the 4.33 to 7.22 band that spacing is
                            ' 0.289.
                            hWidth = Math.Abs(RLmax - RLmin) / 10

                            Dim ActiveCFSM2 As Double = ActiveCx - hWidth / 2
                            Dim ActiveCFSM1 As Double = ActiveCx + hWidth / 2

                            Dim H1 As Double = 0
                            ' Forces at the two flanking points, together with the centre force,
                            ' form the three points used for the first step. APA starts as the
                            ' larger of the two.
                            Dim AUDS As Double = CDbl(RightWedgeActiveCFS(Jeval, MyST, MyN, myW, ActiveCFSM2, CA, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SX, SY, False, MINL, MAXL, NoFail, MyScratch, False, P3, IncludeSurchargeY, IncludeSurchargeX))
                            Dim AUDC As Double = CDbl(RightWedgeActiveCFS(Jeval, MyST, MyN, myW, ActiveCFSM1, CA, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SX, SY, False, MINL, MAXL, NoFail, MyScratch, False, P3, IncludeSurchargeY, IncludeSurchargeX))
                            APA(Jeval) = Math.Max(AUDS, AUDC)

                            '    loop 100 times unless the epsilon difference between forces goes below ec (0.0001)
                            Dim cycles As Integer = 0
                            ' The search window is the band [SurfaceR(0).X + RLmin, SurfaceR(0).X
                            ' + RLmax]. A step that leaves it ends the search.
                            Dim sLeft As Double = MyST.SurfaceR(0).X + RLmin  'make sure the starting point cannot be lower than the retaining wall
                            Dim SRight As Double = MyST.SurfaceR(0).X + RLmax  'make sure the ending point cannot be outside the face of wall
                            Dim epsilon As Double = 0.0001
                            Dim Fmax As Double = 0
                            Dim Fmin As Double = 0

                            Dim xbest As Double = ActiveCx

                            JR = 0
                            ' At most 100 centre evaluations are made per search. Every path that
                            ' leaves early records its force in APA first.
                            Do While cycles < 100

                                Dim JeValA As Integer = Jeval

                                Dim FEval As Double = CDbl(RightWedgeActiveCFS(JeValA, MyST, MyN, myW, ActiveCx, CA, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SX, SY, False, MINL, MAXL, NoFail, MyScratch, False, P3, IncludeSurchargeY, IncludeSurchargeX))

                                ' APA always keeps the largest force seen at any evaluated centre,
                                ' whichever way the loop ends.
                                APA(Jeval) = Math.Max(APA(Jeval), FEval)

                                ' After the first cycle, Fmax holds the previous centre's force
                                ' (it is set every cycle further down), so this compares
                                ' successive evaluations rather than a running maximum.
                                If FEval > Fmax Then
                                    If cycles >= 1 Then
                                        'test for convergance
                                        Dim deltaEp As Double = Math.Abs((FEval - Fmax) / FEval)
                                        ' The search converges on a relative rise below 1e-4. For
                                        ' example, going from 100 to 100.005 gives 5e-5, so the
                                        ' search stops.
                                        If deltaEp < epsilon Then
                                            'so delta between iterations in Fx is <0.0001 (epsilon, for tolerance method)
                                            APA(Jeval) = Math.Max(FEval, APA(Jeval))
                                            xbest = ActiveCx
                                            Exit Do
                                        Else
                                            'reset the scores
                                            JR = 0
                                        End If
                                    Else
                                        'first round, there is no impiled second force to compare it against
                                        Fmin = FEval
                                    End If
                                    'reset the Fmax if the current Fofx is larger than the last Fx and keep going.
                                    Fmax = FEval
                                    xbest = ActiveCx

                                Else

                                    ' JR counts decreases since the last rise that did not
                                    ' converge; the first cycle never resets it.
                                    JR = JR + 1
                                    'if the force is decreasing the JR Mark will go up
                                    'if the JR Mark is higher than 10 then there is likely 2 hillocks in the function
                                    If JR >= 10 Then
                                        ' After 10 decreases the search stops only if the first
                                        ' force is larger than both the current and the previous
                                        ' one; otherwise it keeps stepping.
                                        If Fmin > FEval And Fmin > Fmax Then
                                            APA(Jeval) = Math.Max(Fmin, APA(Jeval))
                                            xbest = ActiveCx
                                            Exit Do
                                        End If
                                    End If
                                End If

                                'find the parrabolic max between the points
                                Dim dFxcorrection As Double = CalculateQuadraticDerivative(ActiveCFSM2, AUDS, ActiveCx, FEval, ActiveCFSM1, AUDC)
                                ' The step returned for the three points is halved before it moves
                                ' the centre, which damps the jump.
                                Dim xc As Double = ActiveCx + dFxcorrection / 2

                                ' The new bracket half-spacing equals the step length, so the
                                ' bracket shrinks as the steps get smaller.
                                hWidth = Math.Abs(xc - ActiveCx)

                                'make sure the interval is withing th bounds
                                If xc < sLeft Or xc > SRight Then
                                    APA(Jeval) = Math.Max(Fmax, APA(Jeval))
                                    Exit Do
                                End If
                                Fmax = FEval
                                JeValA = Jeval
                                ' The bracket moves toward xc: the old centre becomes the inner
                                ' point and a new outer point is placed past xc, clipped to the
                                ' window. Only that new point is evaluated, to save a wedge call.
                                If xc > ActiveCx Then

                                    ActiveCFSM2 = ActiveCx
                                    AUDS = FEval
                                    ActiveCFSM1 = Math.Min(SRight, xc + hWidth / 2)
                                    AUDC = CDbl(RightWedgeActiveCFS(JeValA, MyST, MyN, myW, ActiveCFSM1, CA, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SX, SY, False, MINL, MAXL, NoFail, MyScratch, False, P3, IncludeSurchargeY, IncludeSurchargeX))
                                ElseIf xc < ActiveCx Then
                                    ActiveCFSM1 = ActiveCx
                                    AUDC = FEval
                                    ActiveCFSM2 = Math.Max(sLeft, xc - hWidth / 2)

                                    AUDS = CDbl(RightWedgeActiveCFS(JeValA, MyST, MyN, myW, ActiveCFSM2, CA, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SX, SY, False, MINL, MAXL, NoFail, MyScratch, False, P3, IncludeSurchargeY, IncludeSurchargeX))
                                Else
                                    'x is the same as the last score so it's converged
                                    APA(Jeval) = Math.Max(Fmax, APA(Jeval))
                                    Exit Do

                                End If
                                ActiveCx = xc
                                cycles = cycles + 1

                            Loop
                            ' L0 keeps the width of the best wedge from SurfaceR(0).X, for the check
                            ' below and the limits of the next depth.
                            L0 = xbest - MyST.SurfaceR(0).X
                            ' When limit adjustment is off, the first search at this depth is
                            ' final.
                            If Not MyST.WedgeSettings.WEDGE_ADJUST_FOR_LIMITS Then Exit Do

                            ' The search is repeated only when the best width equals RLmax to six
                            ' decimals, which means the maximum sits on the outer limit and may
                            ' lie beyond it.
                            If Not (Math.Round(L0, 6) = Math.Abs(Math.Round(RLmax, 6))) Then Exit Do

                            ' Each retry widens the band. Starting from 0.75 and 1.25, the factors
                            ' become 1.0 and 1.75, then 1.25 and 2.25, and so on.
                            Wa_L = Wa_L + 0.25
                            Wa_R = Wa_R + 0.5

                            ' Starting from Wa_R = 1.25, the eighth widening gives 5.25. The depth
                            ' is then abandoned with APA from its last search, skipping the text
                            ' reset.
                            If Wa_R >= 5 Then

                                GoTo 3
                            End If
                            Calc_Message = "Iteration Stage " & MyN & ": Active Wedge (left side) at El. " & myW.RES.EL(Jeval) & ", solution with initial limits did not converge Xop1= left limit " & Math.Round(L0, 4) & " total Fx= " & test & vbCrLf

                            If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        " & Calc_Message)
                            Calc_Message = "Active search limits changed with mL1= " & Math.Round(Wa_L, 3) & ", mL2= " & Math.Round(Wa_R, 3)
                            If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        " & Calc_Message)
                        Loop

                        ' The progress text box is cleared after each completed depth.
                        If Not TXT_Up Is Nothing Then TXT_Up.Text = ""
3:
                    Next
                End If
            End If

            Dim whatbar_start As Double
            whatbar_start = 0.25

            ' Left-side search. It mirrors the right one, but measures widths leftward from the
            ' wall x and has no retry loop for limits.
            If DR_Side = -1 Then
                ' The surface index comes from the last SurfaceL point, which is the point nearest
                ' the wall on this side.
                iLSur = Find_iAtEL(myW, MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y)
                iLSur = Math.Max(iLSur, 0)

                For Jeval = 0 To iLSur
                    APA(Jeval) = 0
                Next Jeval
                If iLSur < myW.Nd Then

                    For Jeval = iLSur + 1 To myW.Nd
                        If Not UseOptimizationB Then
                            Wa_L = mACt
                            Wa_R = W_maxL
                        End If
                        MODE = -1
                        APA_Driving_Left = Nothing
                        APA_Driving_Right = Nothing
                        APA(Jeval) = 0

                        test = 0.0
                        hWidth = Math.Min(0.25, 0.02 * (myW.RES.EL(iLSur) - myW.RES.EL(Jeval)))

                        RLmin = (myW.RES.EL(iLSur) - myW.RES.EL(Jeval)) * Wa_L * Math.Tan(Math.PI / 4 - myW.SpLJ(Jeval).Fr(MyN) / 2)
                        RLmax = (myW.RES.EL(iLSur) - myW.RES.EL(Jeval)) * Wa_R * Math.Tan(Math.PI / 4 - myW.SpLJ(Jeval).Fr(MyN) / 2)

                        ' Unlike the right side, the 40% extension beyond L0 applies only under
                        ' optimization.
                        If Jeval > 5 Then
                            If UseOptimizationB Then
                                RLmax = Math.Max(RLmax, L0 * 1.4)
                            End If
                        End If

                        JR = 0
                        ' The lower bound here uses 0.0025 of the height where the right side uses
                        ' 0.025.
                        If UseOptimizationB And Jeval > (iLSur + 10) Then
                            RLmin = Math.Max(L0 - 0.025 * (myW.RES.EL(iLSur) - myW.RES.EL(Jeval)), 0.0025 * (myW.RES.EL(iLSur) - myW.RES.EL(Jeval)))
                            RLmax = L0 + 0.1 * (myW.RES.EL(iLSur) - myW.RES.EL(Jeval))

                        End If
                        ' The fallback step uses myW.RES.L, and the collapsed-band nudge moves
                        ' RLmax to the left of the wall x.
                        If hWidth = 0.0 Then hWidth = 0.025 * myW.RES.L
                        If RLmax = RLmin And RLmax = myW.RES.x Then
                            If RLmax = myW.RES.x Then RLmax = myW.RES.x - 0.01
                            If RLmin = myW.RES.x Then RLmax = myW.RES.x - 0.05 * myW.RES.L
                        End If

                        ' Before the search, L0 is set to the band centre. After the search it is
                        ' replaced by the width of xbest from the wall x, so the next depth's
                        ' limits use this depth's best wedge.
                        L0 = (RLmax + RLmin) / 2

                        ' This midpoint is replaced two lines down by the Rankine width measured
                        ' leftward from myW.RES.x.
                        Dim ActiveCx As Double = (myW.RES.x - RLmax + myW.RES.x - RLmin) / 2
                        hWidth = Math.Abs(RLmax - RLmin) / 10

                        ActiveCx = myW.RES.x - (myW.RES.EL(iLSur) - myW.RES.EL(Jeval)) * Math.Tan(Math.PI / 4 - myW.SpLJ(Jeval).Fr(MyN) / 2)

                        Dim ActiveCFSM2 As Double = ActiveCx - hWidth / 2
                        Dim ActiveCFSM1 As Double = ActiveCx + hWidth / 2
                        Dim AUDS As Double = CDbl(LeftWedgeActiveCFS(Jeval, MyST, MyN, myW, ActiveCFSM2, CA, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SX, SY, False, MINL, MAXL, NoFail, MyScratch, False, P3, IncludeSurchargeY, IncludeSurchargeX))

                        Dim AUDC As Double = CDbl(LeftWedgeActiveCFS(Jeval, MyST, MyN, myW, ActiveCFSM1, CA, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SX, SY, False, MINL, MAXL, NoFail, MyScratch, False, P3, IncludeSurchargeY, IncludeSurchargeX))

                        '    loop 100 times unless the epsilon difference between forces goes below ec (0.0001)
                        Dim cycles As Integer = 0
                        ' The window [x - RLmax, x - RLmin] mirrors the right-side band about the
                        ' wall x.
                        Dim SLeft As Double = myW.RES.x - RLmax  'make sure the ending point cannot be outside the face of wall
                        Dim sMax As Double = myW.RES.x - RLmin  'make sure the starting point cannot be lower than the retaining wall
                        Dim epsilon As Double = 0.0001
                        Dim Fmax As Double = 0
                        Dim Fmin As Double = 0

                        Dim xbest As Double = ActiveCx

                        JR = 0
                        ' APA starts as the larger of the two flanking forces, as on the right
                        ' side.
                        APA(Jeval) = Math.Max(AUDS, AUDC)

                        Do While cycles < 100

                            Dim JeValA As Integer = Jeval
                            Dim Feval As Double = CDbl(LeftWedgeActiveCFS(JeValA, MyST, MyN, myW, ActiveCx, CA, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SX, SY, False, MINL, MAXL, NoFail, MyScratch, False, P3, IncludeSurchargeY, IncludeSurchargeX))

                            APA(Jeval) = Math.Max(Feval, APA(Jeval))

                            If Feval > Fmax Then

                                If cycles >= 1 Then
                                    'test for convergance

                                    Dim deltaEp As Double = Math.Abs((Feval - Fmax) / Feval)
                                    If deltaEp < epsilon Then
                                        'so delta between iterations in Fx is <0.0001 (epsilon, for tolerance method)
                                        APA(Jeval) = Math.Max(Feval, APA(Jeval))
                                        xbest = ActiveCx
                                        Exit Do
                                    Else
                                        APA(Jeval) = Math.Max(APA(Jeval), Feval)
                                        'reset the scores
                                        JR = 0
                                    End If

                                Else
                                    'first round, there is no impiled second force to compare it against
                                    Fmin = Feval

                                End If
                                'reset the Fmax if the current Fofx is larger than the last Fx and keep going.
                                Fmax = Feval
                                xbest = ActiveCx
                            Else

                                JR = JR + 1
                                'if the force is decreasing the JR Mark will go up  this number ranges from 2 to 10 in most cases

                                If JR >= 10 Then
                                    ' On the left side, 10 decreases always end the search. If the
                                    ' first force is not the largest, APA is replaced by the
                                    ' larger of the first and current forces rather than kept as a
                                    ' running maximum.
                                    If Fmin > Feval And Fmin >= Fmax Then
                                        APA(Jeval) = Math.Max(Fmin, APA(Jeval))
                                        xbest = ActiveCx
                                        Exit Do
                                    Else
                                        APA(Jeval) = Math.Max(Fmin, Feval)
                                        Exit Do
                                    End If
                                End If
                            End If


                            'find the parrabolic max between the points
                            Dim dFxcorrection As Double = CalculateQuadraticDerivative(ActiveCFSM2, AUDS, ActiveCx, Feval, ActiveCFSM1, AUDC)
                            Dim xc As Double = ActiveCx + dFxcorrection / 2

                            hWidth = Math.Abs(xc - ActiveCx)

                            'make sure the interval is withing th bounds
                            If xc < SLeft Or xc > sMax Then
                                APA(Jeval) = Math.Max(Fmax, APA(Jeval))
                                Exit Do

                            End If
                            Fmax = Feval

                            ' The bracket moves exactly as on the right side, clipped to [SLeft,
                            ' sMax].
                            If xc > ActiveCx Then

                                ActiveCFSM2 = ActiveCx
                                AUDS = Feval
                                ActiveCFSM1 = Math.Min(sMax, xc + hWidth / 2)
                                AUDC = CDbl(LeftWedgeActiveCFS(JeValA, MyST, MyN, myW, ActiveCFSM1, CA, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SX, SY, False, MINL, MAXL, NoFail, MyScratch, False, P3, IncludeSurchargeY, IncludeSurchargeX))

                            ElseIf xc < ActiveCx Then
                                ActiveCFSM1 = ActiveCx
                                AUDC = Feval

                                ActiveCFSM2 = Math.Max(SLeft, xc - hWidth / 2)
                                AUDS = CDbl(LeftWedgeActiveCFS(JeValA, MyST, MyN, myW, ActiveCFSM2, CA, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SX, SY, False, MINL, MAXL, NoFail, MyScratch, False, P3, IncludeSurchargeY, IncludeSurchargeX))
                            Else
                                'c is the best guess for the exact point
                                APA(Jeval) = Math.Max(Fmax, APA(Jeval))

                                Exit Do
                            End If

                            ActiveCx = xc
                            cycles = cycles + 1

                        Loop

                        ' L0 becomes the best wedge width measured from the wall x. It feeds the
                        ' limits for the next depth.
                        L0 = myW.RES.x - xbest
                        ' The left-side result is also copied into the caller's PA array at this
                        ' depth.
                        PA(Jeval) = APA(Jeval)
                    Next Jeval
                End If

            End If

            ' A progress message is shown for larger runs (more than 50 nodes from stage 3 onward)
            ' when optimization is off.
            If Not UseOptimizationB Then
                If myW.Nd > 50 And MyN >= 3 Then
                    Calc_Message = "Reset text to speed up performance" & vbCrLf
                    Update_TXTbox(TXT_Up, Calc_Message)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        " & Calc_Message)
                End If
            End If

            ' This single pass lifts a force that is lower than the one above it to the mean of
            ' its neighbours. For example, APA values 10, 8, 14 become 10, 12, 14. The loop stops
            ' at Nd - 1 so that APA(Jeval + 1) stays in range.
            For Jeval = 1 To myW.Nd - 1
                If APA(Jeval) < APA(Jeval - 1) Then APA(Jeval) = (APA(Jeval - 1) + APA(Jeval + 1)) / 2
            Next

            Drive_Ka(MyN, myW, DR_Side)

            Dim JoinA(myW.Nd) As Double
            Dim PEI(myW.Nd) As Double
            Dim PEJ(myW.Nd) As Double
            Dim PSEI(myW.Nd) As Double
            Dim PSEJ(myW.Nd) As Double
            ' SlopeS is a level-ground copy of the stage, used so that SVE returns stresses
            ' without the slope.
            Dim SlopeS As New Stage
            Dim Wapi(myW.Nd) As Double
            Dim WApJ(myW.Nd) As Double
            Dim SVA(myW.Nd) As Double

            If DR_Side <= 0 Then
                ' Y is the left surface elevation next to the wall. A wall top below it adds the
                ' level-ground resultant QTL to the force profile.
                Y = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y

                If MyST.WallTopActive < Y Then
                    QTL = ActiveP_LevelGround(MyN, MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X, Y, MyST.WallTopActive, 0.25, DS, 0.0, 0.0, MyWinst, WaterELR, MyB, MySoils, tempUserCode, UseCustomLineMode, MyST, P3)
                End If
                ' so QT is the vertical pressure of the material below wall top
                ReDim SlopeS.SurfaceL(1)
                ' The left surface is made level at the elevation of its last point, from the
                ' first point's x to the last point's x. The right surface is made level at
                ' SurfaceR(0).Y over its full x range.
                SlopeS.SurfaceL(0).X = MyST.SurfaceL(0).X
                SlopeS.SurfaceL(0).Y = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y
                SlopeS.SurfaceL(1).X = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X
                SlopeS.SurfaceL(1).Y = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y
                ReDim SlopeS.SurfaceR(1)
                SlopeS.SurfaceR(0).X = MyST.SurfaceR(0).X
                SlopeS.SurfaceR(0).Y = MyST.SurfaceR(0).Y
                SlopeS.SurfaceR(1).X = MyST.SurfaceR(MyST.SurfaceR.GetUpperBound(0)).X
                SlopeS.SurfaceR(1).Y = MyST.SurfaceR(0).Y
                ' Water modes 0, 1 and 3 use the wall water pressure for both pressure sets, so
                ' PSE equals PE. Other modes compute PE with a hydrostatic head and PSE with the
                ' wall water pressure.
                If MyST.Water.Mode <= 1 Or MyST.Water.Mode = 3 Then

                    For Jeval = 0 To myW.Nd
                        ' Ka = (1 - sin phi) / (1 + sin phi). For example, phi 30° gives 0.5 / 1.5
                        ' = 0.333.
                        Wapi(Jeval) = (1 - Math.Sin(myW.SpLI(Jeval).Fr(MyN))) / (1 + Math.Sin(myW.SpLI(Jeval).Fr(MyN)))

                        SVA(Jeval) = SVE(P3.Slabs, MyN, myW.RES.x, myW.RES.EL(Jeval), WaterEL, myW.WpresL(Jeval, MyN), SlopeS, MyB, MyWinst, True, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)

                        ' Active pressure is sigma_v * Ka - 2c * sqrt(Ka), floored at zero. For
                        ' example, with sigma_v 60, Ka 1/3 and c 5: 20 - 5.77 = 14.23.
                        PEI(Jeval) = Math.Max((SVA(Jeval) * Wapi(Jeval) - 2 * myW.SpLI(Jeval).C(MyN) * Math.Sqrt(Wapi(Jeval))), 0)

                        WApJ(Jeval) = (1 - Math.Sin(myW.SpLJ(Jeval).Fr(MyN))) / (1 + Math.Sin(myW.SpLJ(Jeval).Fr(MyN)))
                        PEJ(Jeval) = Math.Max((SVA(Jeval) * WApJ(Jeval) - 2 * myW.SpLJ(Jeval).C(MyN) * Math.Sqrt(WApJ(Jeval))), 0)

                        PSEI(Jeval) = PEI(Jeval)
                        PSEJ(Jeval) = PEJ(Jeval)
                    Next
                Else
                    With DS
                        Dim WATERG As Double = .Water(0).g * DS.ProjectInfo.ConvG
                        For Jeval = 0 To myW.Nd
                            'calculate soil based active pressure
                            Wapi(Jeval) = (1 - Math.Sin(myW.SpLI(Jeval).Fr(MyN))) / (1 + Math.Sin(myW.SpLI(Jeval).Fr(MyN)))

                            ' dp is the hydrostatic pressure below the left water level. For
                            ' example, 4 units of depth below WaterEL give 4 times the water unit
                            ' weight after ConvG scaling. Above the water level dp is zero.
                            Dim dp As Double = Math.Max(WaterEL - myW.RES.EL(Jeval), 0) * WATERG 'projected

                            'active pressure for the left and right interfaces
                            SVA(Jeval) = SVE(P3.Slabs, MyN, myW.RES.x, myW.RES.EL(Jeval), WaterEL, dp, SlopeS, MyB, MyWinst, True, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
                            PEI(Jeval) = Math.Max((SVA(Jeval) * Wapi(Jeval) - 2 * myW.SpLI(Jeval).C(MyN) * Math.Sqrt(Wapi(Jeval))), 0)

                            WApJ(Jeval) = (1 - Math.Sin(myW.SpLJ(Jeval).Fr(MyN))) / (1 + Math.Sin(myW.SpLJ(Jeval).Fr(MyN)))
                            PEJ(Jeval) = Math.Max((SVA(Jeval) * WApJ(Jeval) - 2 * myW.SpLJ(Jeval).C(MyN) * Math.Sqrt(WApJ(Jeval))), 0)

                            Wapi(Jeval) = (1 - Math.Sin(myW.SpLI(Jeval).Fr(MyN))) / (1 + Math.Sin(myW.SpLI(Jeval).Fr(MyN)))

                            SVA(Jeval) = SVE(P3.Slabs, MyN, myW.RES.x, myW.RES.EL(Jeval), WaterEL, myW.WpresL(Jeval, MyN), SlopeS, MyB, MyWinst, True, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)

                            PSEI(Jeval) = Math.Max((SVA(Jeval) * Wapi(Jeval) - 2 * myW.SpLI(Jeval).C(MyN) * Math.Sqrt(Wapi(Jeval))), 0)

                            WApJ(Jeval) = (1 - Math.Sin(myW.SpLJ(Jeval).Fr(MyN))) / (1 + Math.Sin(myW.SpLJ(Jeval).Fr(MyN)))
                            PSEJ(Jeval) = Math.Max((SVA(Jeval) * WApJ(Jeval) - 2 * myW.SpLJ(Jeval).C(MyN) * Math.Sqrt(WApJ(Jeval))), 0)
                        Next
                    End With
                End If

                JoinA(0) = 0.0
                For Jeval = 1 To myW.Nd
                    resF = (myW.RES.EL(Jeval - 1) - myW.RES.EL(Jeval)) * (PEJ(Jeval - 1) + PEI(Jeval)) / 2
                    JoinA(Jeval) = JoinA(Jeval - 1) + resF
                Next
                ' The level-ground resultant from above the wall top is added to every node from
                ' the surface index down, so it shifts the profile uniformly.
                If QTL > 0 Then
                    For Jeval = Math.Max(myW.RES.iSUR(MyN), 0) To myW.Nd
                        JoinA(Jeval) = JoinA(Jeval) + QTL
                    Next
                End If
            Else
                'right side
                Y = MyST.SurfaceR(0).Y
                For Jeval = 1 To MyST.SurfaceR.GetUpperBound(0)
                    Y = Math.Max(Y, MyST.SurfaceR(Jeval).Y)
                Next Jeval

                ' On the right, the wall-top check uses the first surface point, and stresses are
                ' taken at MyWinst.X + MyWinst.W().
                If MyST.WallTopActive < MyST.SurfaceR(0).Y Then
                    QTR = ActiveP_LevelGround(MyN, MyST.SurfaceR(0).X, MyST.SurfaceR(0).Y, MyST.WallTopActive, 0.25, DS, 0.0, 0.0, MyWinst, WaterELR, MyB, MySoils, tempUserCode, UseCustomLineMode, MyST, P3)
                End If

                ReDim SlopeS.SurfaceL(1)
                SlopeS.SurfaceL(0).X = MyST.SurfaceL(0).X
                SlopeS.SurfaceL(0).Y = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y
                SlopeS.SurfaceL(1).X = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X
                SlopeS.SurfaceL(1).Y = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y
                ReDim SlopeS.SurfaceR(1)
                SlopeS.SurfaceR(0).X = MyST.SurfaceR(0).X
                SlopeS.SurfaceR(0).Y = MyST.SurfaceR(0).Y
                SlopeS.SurfaceR(1).X = MyST.SurfaceR(MyST.SurfaceR.GetUpperBound(0)).X
                SlopeS.SurfaceR(1).Y = MyST.SurfaceR(0).Y
                If MyST.Water.Mode <= 1 Or MyST.Water.Mode = 3 Then

                    For Jeval = 0 To myW.Nd

                        Wapi(Jeval) = (1 - Math.Sin(myW.SpRI(Jeval).Fr(MyN))) / (1 + Math.Sin(myW.SpRI(Jeval).Fr(MyN)))

                        SVA(Jeval) = SVE(P3.Slabs, MyN, MyWinst.X + MyWinst.W(), myW.RES.EL(Jeval), WaterELR, myW.WpresR(Jeval, MyN), SlopeS, MyB, MyWinst, True, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
                        PEI(Jeval) = Math.Max((SVA(Jeval) * Wapi(Jeval) - 2 * myW.SpRI(Jeval).C(MyN) * Math.Sqrt(Wapi(Jeval))), 0)

                        WApJ(Jeval) = (1 - Math.Sin(myW.SpRJ(Jeval).Fr(MyN))) / (1 + Math.Sin(myW.SpRJ(Jeval).Fr(MyN)))
                        PEJ(Jeval) = Math.Max((SVA(Jeval) * WApJ(Jeval) - 2 * myW.SpRJ(Jeval).C(MyN) * Math.Sqrt(WApJ(Jeval))), 0)

                        PSEI(Jeval) = PEI(Jeval)
                        PSEJ(Jeval) = PEJ(Jeval)
                    Next
                Else
                    With DS
                        Dim WATERG As Double = .Water(0).g * DS.ProjectInfo.ConvG
                        For Jeval = 0 To myW.Nd
                            'calculate soil based active pressure
                            Wapi(Jeval) = (1 - Math.Sin(myW.SpRI(Jeval).Fr(MyN))) / (1 + Math.Sin(myW.SpRI(Jeval).Fr(MyN)))

                            Dim dp As Double = Math.Max(WaterELR - myW.RES.EL(Jeval), 0) * WATERG 'projected water surcharge

                            'active pressure for the left and right interfaces
                            SVA(Jeval) = SVE(P3.Slabs, MyN, MyWinst.X + MyWinst.W(), myW.RES.EL(Jeval), WaterELR, dp, SlopeS, MyB, MyWinst, True, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
                            PEI(Jeval) = Math.Max((SVA(Jeval) * Wapi(Jeval) - 2 * myW.SpRI(Jeval).C(MyN) * Math.Sqrt(Wapi(Jeval))), 0)

                            WApJ(Jeval) = (1 - Math.Sin(myW.SpRJ(Jeval).Fr(MyN))) / (1 + Math.Sin(myW.SpRJ(Jeval).Fr(MyN)))
                            PEJ(Jeval) = Math.Max((SVA(Jeval) * WApJ(Jeval) - 2 * myW.SpRJ(Jeval).C(MyN) * Math.Sqrt(WApJ(Jeval))), 0)

                            Wapi(Jeval) = (1 - Math.Sin(myW.SpRI(Jeval).Fr(MyN))) / (1 + Math.Sin(myW.SpRI(Jeval).Fr(MyN)))
                            SVA(Jeval) = SVE(P3.Slabs, MyN, MyWinst.X + MyWinst.W(), myW.RES.EL(Jeval), WaterELR, myW.WpresR(Jeval, MyN), SlopeS, MyB, MyWinst, True, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
                            PSEI(Jeval) = Math.Max((SVA(Jeval) * Wapi(Jeval) - 2 * myW.SpRI(Jeval).C(MyN) * Math.Sqrt(Wapi(Jeval))), 0)

                            WApJ(Jeval) = (1 - Math.Sin(myW.SpRJ(Jeval).Fr(MyN))) / (1 + Math.Sin(myW.SpRJ(Jeval).Fr(MyN)))
                            PSEJ(Jeval) = Math.Max((SVA(Jeval) * WApJ(Jeval) - 2 * myW.SpRJ(Jeval).C(MyN) * Math.Sqrt(WApJ(Jeval))), 0)
                        Next
                    End With
                End If

                JoinA(0) = 0.0
                For Jeval = 1 To myW.Nd
                    resF = (myW.RES.EL(Jeval - 1) - myW.RES.EL(Jeval)) * (PEJ(Jeval - 1) + PEI(Jeval)) / 2
                    JoinA(Jeval) = JoinA(Jeval - 1) + resF
                Next
                If QTR > 0 Then
                    For Jeval = Math.Max(myW.RES.iSUR(MyN), 0) To myW.Nd
                        JoinA(Jeval) = JoinA(Jeval) + QTR
                    Next
                End If
            End If

            Dim DeltaIndex As New List(Of Integer)
            Dim DeltaForces As New List(Of Double)

            For Jeval = 1 To myW.Nd
                ' This applies where both Rankine pressures bounding an interval are zero but the
                ' wedge still gives force, which can happen in cohesive soil where tension cut-off
                ' zeroes the Rankine value.
                If PSEI(Jeval) = 0 And PSEJ(Jeval - 1) = 0 And APA(Jeval) > 0.0 Then

                    Dim dpL As Double = Math.Max(APA(Jeval) - APA(Jeval - 1), 0)
                    Dim dZ As Double = myW.RES.EL(Jeval - 1) - myW.RES.EL(Jeval)

                    PSEI(Jeval) = Math.Max(dpL * 2 / dZ - PSEJ(Jeval - 1), 0)

                    If DR_Side <= 0 Then
                        If myW.SpLI(Jeval).SoilIndex(MyN) = myW.SpLJ(Jeval).SoilIndex(MyN) Then
                            PSEJ(Jeval) = PSEI(Jeval)
                        Else
                            Dim SigmaVL As Double = (PSEI(Jeval) + 2 * myW.SpLI(Jeval).C(MyN) * Math.Sqrt(Wapi(Jeval))) / Wapi(Jeval)
                            PSEJ(Jeval) = Math.Max(WApJ(Jeval) * SigmaVL - 2 * myW.SpLJ(Jeval).C(MyN) * Math.Sqrt(WApJ(Jeval)), 0)
                        End If
                    Else
                        'if the friction angle is the same on both sides, the soil pressures on each side should be the same
                        If myW.SpRI(Jeval).SoilIndex(MyN) = myW.SpRJ(Jeval).SoilIndex(MyN) Then
                            PSEJ(Jeval) = PSEI(Jeval)
                        Else
                            Dim SigmaVR As Double = (PSEI(Jeval) + 2 * myW.SpRI(Jeval).C(MyN) * Math.Sqrt(Wapi(Jeval))) / Wapi(Jeval)
                            PSEJ(Jeval) = Math.Max(WApJ(Jeval) * SigmaVR - 2 * myW.SpRJ(Jeval).C(MyN) * Math.Sqrt(WApJ(Jeval)), 0)
                        End If

                    End If
                    DeltaForces.Add(dpL)
                    DeltaIndex.Add(Jeval)
                End If
            Next

            ' At each backed-out node, JoinA is set equal to APA, so the scaling ratio there is 1
            ' and the derived pressures are kept as computed.
            If DeltaForces.Count > 0 Then
                For Jeval = 0 To DeltaIndex.Count - 1
                    Dim iDelta As Integer = DeltaIndex(Jeval)
                    JoinA(iDelta) = APA(iDelta)
                Next
            End If

            Dim UseSmoothing As Boolean = MyST.WedgeSettings.UseActivePressureSmoothing
            ' rev is the multiple of the vertical stress above which a single-interval pressure
            ' spike is spread over several nodes in the smoothing branch.
            Dim rev As Double = 3
            If Not UseSmoothing Then
                If MyST.WedgeSettings.UsePressureRatingMethod Then
                    If DR_Side = -1 Then
                        For Jeval = 0 To myW.Nd
                            If JoinA(Jeval) > 0.0 Then
                                ' Pressures are scaled so that the integrated Rankine force
                                ' matches the wedge force. For example, APA 120 against JoinA 100
                                ' multiplies both pressures by 1.2.
                                resF = APA(Jeval) / JoinA(Jeval)
                                myW.SpLI(Jeval).Sa(MyN) = PSEI(Jeval) * resF
                                myW.SpLJ(Jeval).Sa(MyN) = PSEJ(Jeval) * resF
                            Else
                                myW.SpLI(Jeval).Sa(MyN) = 0.0
                                myW.SpLJ(Jeval).Sa(MyN) = 0.0
                            End If
                        Next
                    Else
                        ' On the right, nodes where JoinA is zero keep their existing Sa. The left
                        ' branch sets them to zero instead.
                        For Jeval = 0 To myW.Nd
                            If JoinA(Jeval) > 0.0 Then
                                resF = APA(Jeval) / JoinA(Jeval)
                                myW.SpRI(Jeval).Sa(MyN) = PSEI(Jeval) * resF
                                myW.SpRJ(Jeval).Sa(MyN) = PSEJ(Jeval) * resF
                            End If
                        Next
                    End If
                Else
                    ActiveWedgePressureDeltaForceAdjust(MyN, myW, DR_Side, PSEI, PSEJ, Wapi, WApJ, SVA, APA)
                End If
            Else
                ' In the smoothing branch, node pressures are backed out of the APA increments,
                ' and each soil layer below the surface is then smoothed.
                If DR_Side = -1 Then
                    Dim SR As Double
                    Dim JSUR As Integer
                    Dim JL As Integer
                    Dim JM As Integer
                    Dim whatbar As Double
                    Dim Jpost As Integer
                    Dim Js As Integer
                    Dim JsurL As Integer
                    Dim JLast As Integer
                    SR = MyST.GetSurfaceELleft
                    JSUR = Find_iAtEL(myW.RES.EL, SR)
                    ' JL is the first node where APA is positive, which is the top of the loaded
                    ' zone.
                    JL = Mod_Math.ArrayFind1stPositiveIndex(APA)
                    Jpost = 1
                    ' When loading starts more than 3 nodes below the surface, the first increment
                    ' would be carried by one interval as a triangle of height 2 * APA / dZ.
                    If JL > JSUR + 3 Then
                        JM = CInt(0.5 * (JL + JSUR))
                        whatbar = 2 * APA(JL) / (myW.RES.EL(JL - 1) - myW.RES.EL(JL))
                        ' If that peak exceeds 3 times the vertical stress, the first force is
                        ' spread instead as a linear ramp from zero at JM to whatbar at JL. On the
                        ' left, JM is midway between the surface and JL.
                        If whatbar > myW.SvL(JL, MyN) * rev Then
                            whatbar = APA(JL) / (myW.RES.EL(JM) - myW.RES.EL(JL - 1))
                            For Jeval = JM To JL
                                myW.SpLI(Jeval).Sa(MyN) = whatbar * (myW.RES.EL(JM) - myW.RES.EL(Jeval)) / (myW.RES.EL(JM) - myW.RES.EL(JL))
                                AdjustJsoilSpringActivePressureFromI(myW.SpLI(Jeval), MyN, myW.SpLJ(Jeval), Wapi(Jeval), WApJ(Jeval))
                            Next Jeval
                        End If
                        Jpost = JL + 1
                    End If
                    For Jeval = Jpost To myW.Nd
                        whatbar = 2 * (APA(Jeval) - APA(Jeval - 1)) / (myW.RES.EL(Jeval - 1) - myW.RES.EL(Jeval)) - myW.SpLJ(Jeval - 1).Sa(MyN)
                        If whatbar > 0.0 Then
                            myW.SpLI(Jeval).Sa(MyN) = whatbar
                            AdjustJsoilSpringActivePressureFromI(myW.SpLI(Jeval), MyN, myW.SpLJ(Jeval), Wapi(Jeval), WApJ(Jeval))
                        End If
                    Next Jeval

                    Js = JSUR
                    JsurL = myW.Nd
                    JLast = myW.Nd
                    ' Each run of nodes is smoothed from Js up to the next node where the soil
                    ' index changes, or to the last node. This keeps each layer's pressures from
                    ' blending across soil boundaries.
                    For Jeval = JSUR To myW.Nd
                        If Not myW.SpLI(Jeval).SoilIndex(MyN) = myW.SpLJ(Js).SoilIndex(MyN) Or Jeval = JLast Then
                            myW.Smooth_SPLI_l(MyN, Js, Jeval, True, 10)
                            Js = Jeval
                        End If
                    Next

                Else
                    Dim SR As Double
                    Dim JSUR As Integer
                    Dim JL As Integer
                    Dim JM As Integer
                    Dim whatbar As Double
                    Dim Jpost As Integer
                    Dim Js As Integer
                    Dim JsurL As Integer
                    Dim JLast As Integer
                    SR = MyST.GetSurfaceELright
                    JSUR = Find_iAtEL(myW.RES.EL, SR)
                    JL = Mod_Math.ArrayFind1stPositiveIndex(APA)
                    Jpost = 1
                    If JL > JSUR + 3 Then
                        ' On the right, the ramp starts at the surface node itself rather than at
                        ' a midpoint.
                        JM = JSUR
                        whatbar = 2 * APA(JL) / (myW.RES.EL(JL - 1) - myW.RES.EL(JL))
                        If whatbar > myW.SvR(JL, MyN) * rev Then
                            whatbar = APA(JL) / (myW.RES.EL(JM) - myW.RES.EL(JL - 1))
                            For Jeval = JM To JL
                                myW.SpRI(Jeval).Sa(MyN) = whatbar * (myW.RES.EL(JM) - myW.RES.EL(Jeval)) / (myW.RES.EL(JM) - myW.RES.EL(JL))
                                AdjustJsoilSpringActivePressureFromI(myW.SpRI(Jeval), MyN, myW.SpRJ(Jeval), Wapi(Jeval), WApJ(Jeval))
                            Next Jeval
                        End If
                        Jpost = JL + 1
                    End If

                    For Jeval = Jpost To myW.Nd
                        whatbar = 2 * (APA(Jeval) - APA(Jeval - 1)) / (myW.RES.EL(Jeval - 1) - myW.RES.EL(Jeval)) - myW.SpRJ(Jeval - 1).Sa(MyN)
                        If whatbar > 0.0 Then
                            myW.SpRI(Jeval).Sa(MyN) = whatbar
                            AdjustJsoilSpringActivePressureFromI(myW.SpRI(Jeval), MyN, myW.SpRJ(Jeval), Wapi(Jeval), WApJ(Jeval))
                        End If
                    Next Jeval

                    Js = JSUR
                    JsurL = myW.Nd
                    JLast = myW.Nd
                    For Jeval = JSUR To myW.Nd
                        If Not myW.SpRI(Jeval).SoilIndex(MyN) = myW.SpRJ(Js).SoilIndex(MyN) Or Jeval = JLast Then
                            myW.Smooth_SPRI_R(MyN, Js, Jeval, True, 10)
                            Js = Jeval
                        End If
                    Next

                End If
            End If

            ' Without optimization one pass is final.
            If Not UseOptimizationB Then Exit Do
            ' With optimization, a deepest wedge force below 70% of the Rankine force triggers a
            ' full rerun. For example, 65 against 100 reruns, while 70 does not.
            If Not (APA(APA.GetUpperBound(0)) < 0.7 * JoinA(JoinA.GetUpperBound(0))) Then Exit Do

            Dim msg As String = Reports.lstr(5278) & vbCrLf
            msg = msg & Reports.lstr(5277)
            If DeepCalculator.IgnoreCalcMessages = False Then
                MsgBox(msg, MsgBoxStyle.OkOnly, Reports.lstr(5276))
            End If
            If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        " & msg)
            ' Clearing the ByRef flag makes the rerun use full search limits and stops further
            ' reruns. The caller also sees the change.
            UseOptimizationB = False
        Loop

    End Sub

End Module
End Namespace
