' Computes shear-key quantities for retaining-wall lines in a staged analysis.
' Calc_RT_Line_cACotPHI sums a cohesion-over-friction area along a line's segments.
' Calculate_ShearKeyStresses walks each vertical shear-key line of an RT_Wall. For each point it
' samples vertical stress and soil properties beside the wall and writes a lateral pressure into
' the line's sxi and sxj for stage MyN. ShearKeyShearCapacity reads those stored pressures with
' up, so it depends on that sub having run; it nets resisting against driving force and caps the
' result by the concrete shear capacity of the wall section. Each routine catches and ignores
' exceptions, so partial results can remain.
Option Strict Off
Imports DEEPEX2014.MOD_WallTemplate
Namespace DEEPEX2014
Partial Module MOD_RT_WALL
    ''' <summary>
    ''' Returns the sum over consecutive point pairs of dx·c/tan(phi). dx is the segment's
    ''' horizontal span and c is the mean of ci at point k and cj at point k+1, scaled by cPER. phi
    ''' is the mean of fri and frj, scaled by FRper. Math.Tan takes radians, so the friction arrays
    ''' are used as radians. Example: dx = 2, c = 10, cPER = 1 and phi = 0.5236 give 20 / 0.577 ≈
    ''' 34.6.
    ''' </summary>
    Public Function Calc_RT_Line_cACotPHI(ByRef MyN As Integer, ByRef R As RT_Line, ByRef ST As Stage, ByVal FromNormalStress As Boolean, ByRef MyW As WallInstance, ByRef cPER As Double, ByRef FRper As Double) As Double
        Try
            If (R.xp Is Nothing) Then
                ' Nothing becomes 0 for a Double result; an exception also yields 0, since the
                ' result is only assigned after the loop.
                Calc_RT_Line_cACotPHI = Nothing
            Else
                'cPer - Percent area of spacing in the cohesive direction
                'FRper - Percent of Friction angle contributing to shear capacity
                Dim k As Integer, Av As Double, Ac As Double, cij As Double, phi As Double, phiP As Double
                Dim dx As Double, t As Double
                ' Point k is paired with k+1, so a line with a single point contributes nothing; t
                ' starts at 0 by default.
                For k = 0 To R.xp.GetUpperBound(0) - 1
                    cij = 0.5 * (R.ci(k) + R.cj(k + 1))
                    phi = 0.5 * (R.fri(k) + R.frj(k + 1))
                    phi = phi * FRper
                    dx = Math.Abs(R.xp(k) - R.xp(k + 1))
                    Ac = 0.0#
                    ' Segments with zero or negative scaled friction are skipped, which also keeps
                    ' tan(0) out of the division.
                    If (phi > 0.0#) Then
                        If (FromNormalStress = True) Then
                            ' When driven by normal stress, a segment counts only if st is
                            ' positive at both of its ends for stage MyN; otherwise every segment
                            ' with friction counts.
                            If (R.st(k, MyN) > 0.0# And R.st(k + 1, MyN) > 0) Then
                                Ac = dx * cij * cPER / Math.Tan(phi) 'conversion units happen in the calling sub
                            End If
                        Else
                            Ac = dx * cij * cPER / Math.Tan(phi) 'conversion units happen in the calling sub
                        End If
                        t = t + Ac
                    End If
                Next k
                '**** This is not really an adhesion but is the area to be modified 
                ' depending on the location of this line to include or not include
                ' the shear capacity in the steel toe cases
                Calc_RT_Line_cACotPHI = t
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Writes a lateral pressure into sxi and sxj for each point of each vertical shear-key line.
    ''' The line at one x-limit gets a resisting pressure from ST.Resist_PressureMethod and the line
    ''' at the other gets a driving pressure from ST.Drive_PressureMethod. DR_Side decides which
    ''' limit is which.
    ''' </summary>
    Public Sub Calculate_ShearKeyStresses(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef ST As Stage, ByRef MySoils As List(Of MODsoils.Soil), ByRef GWT As MODwater.GroundWaterStageData, ByRef MyW As WallInstance, ByRef tempusercode As General_SoilCode, ByRef DR_Side As Integer, ByVal MyB As Boring, ByRef DS As DesignSection, ByRef MyU As Integer, ByRef UseCustomLineMode As Boolean, ByRef P3 As Project3D_Deep)
        Dim LK As Integer, NumPts As Integer, j As Integer, SoilX As New MODsoils.Soil(False), ConvC As Double, SurchargeY As Double, SurchargeX As Double
        Dim dl As Double, EL As Double, Kact As Double, Kpass As Double, StressIN As Double, Mu As Double, StressOUT As Double, KO As Double
        Dim XtempIF As Double, XtempIFB As Double, XtempActiveEL As Double, XtempPassiveEL As Double, ActAngle As Double
        ' The DR_Side <= 0 cases multiply soil cohesion by ConvC, while the other cases divide by
        ' it.
        ConvC = DS.ProjectInfo.ConvC
        SurchargeY = 0.0#
        SurchargeX = 0.0#
        Try
            ' With seismic loading on, the absolute EQ_ax goes to SurchargeY and EQ_ay to
            ' SurchargeX; otherwise both stay 0. They are used only by Kp_Base.
            If ST.EQ_Use Then
                SurchargeY = Math.Abs(ST.EQ_ax)
                SurchargeX = ST.EQ_ay
            End If
        Catch ex As Exception
        End Try
        Try
            ' XtempIF and XtempIFB are the two wall face positions, x(0) and x(0) + B, from which
            ' sampling points beside the key are taken.
            XtempIF = R.x(0)
            XtempIFB = R.x(0) + R.B
            For LK = 0 To R.RL.GetUpperBound(0)
                ' A line without an IsKey array is not a key; only IsKey(0) is tested.
                If R.RL(LK).IsKey Is Nothing = True Then Continue For
                If R.RL(LK).IsKey(0) = True Then
                    ' Only lines with equal first and last x are handled; sloped key lines keep
                    ' whatever sxi and sxj they already had.
                    If R.RL(LK).xp(0) = R.RL(LK).xp(R.RL(LK).xp.GetUpperBound(0)) Then  'Vertical
                        NumPts = R.RL(LK).yp.GetUpperBound(0)
                        ' The mean of the end elevations sets where the active and passive
                        ' x-limits are looked up.
                        EL = 0.5 * (R.RL(LK).yp(0) + R.RL(LK).yp(NumPts))
                        Find_RT_Xlimits_AtEL(R, EL, XtempActiveEL, XtempPassiveEL)
                        If DR_Side <= 0 Then   'Active Steels are on the right of the wall
                            ' Here the passive limit is matched by exact equality, whereas the
                            ' active case below compares after rounding to 3 decimals.
                            If R.RL(LK).xp(0) = XtempPassiveEL Then 'sloping towards the active region soil
                                ' The sampling x moves 0.01 past the right face. XtempIFB is not
                                ' reset inside the LK loop, so the offset adds up over matching
                                ' lines.
                                XtempIFB = XtempIFB + 0.01
                                If UseCustomLineMode = True Then
                                    ' In custom line mode the equivalent boring is rebuilt at the
                                    ' sampling x before SVE and SoilAt_XYZ read soil there.
                                    DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, XtempIFB, DS, MyB, MySoils, P3)
                                End If
                                For j = 0 To NumPts
                                    dl = R.RL(LK).up(j, MyN)
                                    ' Vertical stress at point j uses dl from up for this stage
                                    ' and GWT.Zexc as the water level.
                                    StressIN = SVE(P3.Slabs, MyN, XtempIFB, R.RL(LK).yp(j), GWT.Zexc, dl, ST, MyB, MyW, True, MyU, MySoils, DS, R, False, tempusercode, False, P3)
                                    SoilX = SoilAt_XYZ(MyN, XtempIFB, R.RL(LK).yp(j), ST, MyB, MyW, MySoils, tempusercode, False, DS, False, False, False, P3.Slabs, P3, 0.0#)
                                    ' Kpass starts as 1 - sin(phi). The Rankine and At_Rest
                                    ' branches use this value, while the two mobilization methods
                                    ' replace it with Kp_Base.
                                    Kpass = 1 - Math.Sin(SoilX.FR * Math.PI / 180)
                                    SoilX.c = SoilX.c * ConvC
                                    ' StressOUT is set only by one of the four method checks; with
                                    ' any other method it keeps its previous value, from the last
                                    ' point or 0 at the start.
                                    If ST.Resist_PressureMethod = ResistPressureMethod.Partial_Mobilization Or ST.Resist_PressureMethod = ResistPressureMethod.Kp_Fraction_Guide_Walls Then
                                        Dim ALPHAavg As Double = 0.0#
                                        If ST.UseWallFRP = True Then
                                            ' Wall friction passed to Kp_Base is 0 for Full_Value,
                                            ' DFRP percent of the soil friction angle, or the
                                            ' fixed DFR, all converted to radians. Example: FR =
                                            ' 30 and DFRP = 50 give 15°, which is 0.2618 rad.
                                            Select Case MyW.DFrictionType
                                                Case WallInstance.Friction_Type.Full_Value
                                                    ALPHAavg = 0.0#
                                                Case WallInstance.Friction_Type.Percent_of_Theta
                                                    ALPHAavg = SoilX.FR * MyW.DFRP / 100 * Math.PI / 180
                                                Case WallInstance.Friction_Type.Fixed_Value
                                                    ALPHAavg = MyW.DFR * Math.PI / 180
                                            End Select
                                        End If
                                        Kpass = Kp_Base(ST, SoilX.FR * Math.PI / 180, ALPHAavg, 0.0#, True, SurchargeY, SurchargeX, Math.PI / 2)
                                        ' Passive pressure with cohesion is sigma·Kp +
                                        ' 2c·sqrt(Kp), floored at 0, and Kp_Fraction_Guide_Walls
                                        ' then divides it by Resist_KpDIV. Example: sigma = 100,
                                        ' Kp = 3 and c = 10 give 300 + 34.6 = 334.6.
                                        StressOUT = Math.Max(StressIN * Kpass + 2 * SoilX.c * Math.Sqrt(Kpass), 0.0#)
                                        If ST.Resist_PressureMethod = ResistPressureMethod.Kp_Fraction_Guide_Walls Then StressOUT = StressOUT * (1.0# / ST.Resist_KpDIV)
                                    End If
                                    If ST.Resist_PressureMethod = ResistPressureMethod.Rankine Then
                                        StressOUT = StressIN * Kpass
                                    End If
                                    If ST.Resist_PressureMethod = ResistPressureMethod.At_Rest Then
                                        ' At_Rest divides the 1 - sin(phi) pressure by
                                        ' Resist_Ko_M.
                                        StressOUT = StressIN * Kpass / ST.Resist_Ko_M
                                    End If
                                    ' The same value is stored at both ends of point j.
                                    R.RL(LK).sxi(j, MyN) = StressOUT
                                    R.RL(LK).sxj(j, MyN) = StressOUT
                                Next j
                            ElseIf Math.Round(R.RL(LK).xp(0), 3) = Math.Round(XtempActiveEL, 3) Then    'Sloping Away from active region soil
                                ' j picks the higher end of the line, so dl is taken at the top of
                                ' the key.
                                If R.RL(LK).yp(0) < R.RL(LK).yp(NumPts) Then
                                    j = NumPts
                                Else
                                    j = 0
                                End If
                                dl = R.RL(LK).up(j, MyN)
                                If UseCustomLineMode = True Then
                                    DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, XtempActiveEL, DS, MyB, MySoils, P3)
                                End If
                                ' The stress at the top of the key, sampled at the active limit
                                ' with GWT.Z, is kept as StressZ0.
                                StressIN = SVE(P3.Slabs, MyN, XtempActiveEL, Math.Max(R.RL(LK).yp(0), R.RL(LK).yp(NumPts)), GWT.Z, dl, ST, MyB, MyW, True, MyU, MySoils, DS, R, False, tempusercode, True, P3)
                                Dim StressZ0 As Double = StressIN
                                For j = 0 To NumPts
                                    dl = R.RL(LK).up(j, MyN)
                                    StressIN = SVE(P3.Slabs, MyN, XtempActiveEL, R.RL(LK).yp(j), GWT.Z, dl, ST, MyB, MyW, True, MyU, MySoils, DS, R, False, tempusercode, True, P3)
                                    ' When the key x lies beyond the active limit, the top stress
                                    ' is subtracted so the stress is counted from the key top
                                    ' down.
                                    If R.RL(LK).xp(j) > XtempActiveEL Then StressIN = StressIN - StressZ0
                                    SoilX = SoilAt_XYZ(MyN, XtempActiveEL, R.RL(LK).yp(j), ST, MyB, MyW, MySoils, tempusercode, False, DS, False, False, False, P3.Slabs, P3, 0.0#)
                                    SoilX.c = SoilX.c * ConvC
                                    ' Method 1 uses 1 - sin(phi) with no cohesion. Any other value
                                    ' uses Coulomb_Ka, adding wall friction only when UseWallFRA
                                    ' is set.
                                    If ST.Drive_PressureMethod = 1 Then
                                        Kact = 1 - Math.Sin(SoilX.FR * Math.PI / 180)
                                        StressOUT = StressIN * Kact
                                    Else
                                        ActAngle = 0.0#
                                        If ST.UseWallFRA = True Then
                                            ActAngle = Return_ActiveWallFrictionDeltaRAD(MyW, SoilX.FR)
                                        End If
                                        Kact = Coulomb_Ka(SoilX.FR * Math.PI / 180, Math.PI / 2, 0.0#, ActAngle, True, True)
                                        ' Active pressure less cohesion is Ka·sigma - 2c·sqrt(Ka),
                                        ' floored at 0. Example: sigma = 100, Ka = 0.333 and c =
                                        ' 10 give 33.3 - 11.5 = 21.8.
                                        StressOUT = Math.Max(Kact * StressIN - 2 * SoilX.c * Math.Sqrt(Kact), 0.0#)
                                    End If
                                    R.RL(LK).sxi(j, MyN) = StressOUT
                                    R.RL(LK).sxj(j, MyN) = StressOUT
                                Next j
                            End If
                        Else  'Active Steels are on the left of the wall
                            ' Mirror case with the roles of the limits swapped. The line at the
                            ' active limit gets the resisting pressure, sampled 0.01 left of the
                            ' left face, and XtempIF likewise carries its shift into later lines.
                            If R.RL(LK).xp(0) = XtempActiveEL Then
                                XtempIF = XtempIF - 0.01
                                If UseCustomLineMode = True Then
                                    DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, XtempIF, DS, MyB, MySoils, P3)
                                End If
                                For j = 0 To NumPts
                                    dl = R.RL(LK).up(j, MyN)
                                    ' Unlike the DR_Side <= 0 resisting case, SVE here uses GWT.Z.
                                    StressIN = SVE(P3.Slabs, MyN, XtempIF, R.RL(LK).yp(j), GWT.Z, dl, ST, MyB, MyW, True, MyU, MySoils, DS, R, False, tempusercode, False, P3)
                                    SoilX = SoilAt_XYZ(MyN, XtempIF, R.RL(LK).yp(j), ST, MyB, MyW, MySoils, tempusercode, False, DS, False, False, False, P3.Slabs, P3, 0.0#)
                                    Kpass = 1 - Math.Sin(SoilX.FR * Math.PI / 180)
                                    SoilX.c = SoilX.c * (1.0# / ConvC)
                                    If ST.Resist_PressureMethod = ResistPressureMethod.Partial_Mobilization Or ST.Resist_PressureMethod = ResistPressureMethod.Kp_Fraction_Guide_Walls Then
                                        Dim ALPHAavg As Double = 0.0#
                                        If ST.UseWallFRP = True Then
                                            Select Case MyW.DFrictionType
                                                Case WallInstance.Friction_Type.Full_Value
                                                    ALPHAavg = 0.0#
                                                Case WallInstance.Friction_Type.Percent_of_Theta
                                                    ALPHAavg = SoilX.FR * MyW.DFRP / 100 * Math.PI / 180
                                                Case WallInstance.Friction_Type.Fixed_Value
                                                    ALPHAavg = MyW.DFR * Math.PI / 180
                                            End Select
                                        End If
                                        Kpass = Kp_Base(ST, SoilX.FR * Math.PI / 180, ALPHAavg, 0.0#, True, SurchargeY, SurchargeX, Math.PI / 2)
                                        StressOUT = Math.Max(StressIN * Kpass + 2 * SoilX.c * Math.Sqrt(Kpass), 0.0#)
                                        If ST.Resist_PressureMethod = ResistPressureMethod.Kp_Fraction_Guide_Walls Then StressOUT = StressOUT * (1.0# / ST.Resist_KpDIV)
                                    End If
                                    If ST.Resist_PressureMethod = ResistPressureMethod.Rankine Then
                                        StressOUT = StressIN * Kpass
                                    End If
                                    If ST.Resist_PressureMethod = ResistPressureMethod.At_Rest Then
                                        StressOUT = StressIN * Kpass / ST.Resist_Ko_M
                                    End If
                                    R.RL(LK).sxi(j, MyN) = StressOUT
                                    R.RL(LK).sxj(j, MyN) = StressOUT
                                Next j
                            ElseIf R.RL(LK).xp(0) = XtempPassiveEL Then
                                ' Picks the higher end of the line, as in the active case above,
                                ' written as an If expression.
                                j = If(R.RL(LK).yp(0) < R.RL(LK).yp(NumPts), NumPts, 0)
                                dl = R.RL(LK).up(j, MyN)
                                If UseCustomLineMode = True Then
                                    ' The boring is built 0.01 right of the right face, while SVE
                                    ' and SoilAt_XYZ below sample at XtempIFB and XtempPassiveEL.
                                    XtempIFB = XtempIFB
                                    DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, XtempIFB + 0.01, DS, MyB, MySoils, P3)
                                End If
                                ' The top-of-key stress is sampled at the right face with GWT.Z,
                                ' but the loop samples at the passive limit with GWT.Zexc.
                                StressIN = SVE(P3.Slabs, MyN, XtempIFB, Math.Max(R.RL(LK).yp(0), R.RL(LK).yp(NumPts)), GWT.Z, dl, ST, MyB, MyW, True, MyU, MySoils, DS, R, False, tempusercode, False, P3)
                                Dim StressZ0 As Double = StressIN
                                For j = 0 To NumPts  'Bottom to Top
                                    dl = R.RL(LK).up(j, MyN)
                                    StressIN = SVE(P3.Slabs, MyN, XtempPassiveEL, R.RL(LK).yp(j), GWT.Zexc, dl, ST, MyB, MyW, True, MyU, MySoils, DS, R, False, tempusercode, False, P3)
                                    ' The top stress is subtracted only when the key x lies left
                                    ' of the right face.
                                    If R.RL(LK).xp(j) < XtempIFB Then StressIN = StressIN - StressZ0
                                    SoilX = SoilAt_XYZ(MyN, XtempPassiveEL, R.RL(LK).yp(j), ST, MyB, MyW, MySoils, tempusercode, False, DS, False, False, False, P3.Slabs, P3, 0.0#)
                                    SoilX.c = SoilX.c * (1.0# / ConvC)
                                    If ST.Drive_PressureMethod = 1 Then
                                        Kact = 1 - Math.Sin(SoilX.FR * Math.PI / 180)
                                        StressOUT = StressIN * Kact
                                    Else
                                        ActAngle = 0.0#
                                        If ST.UseWallFRA = True Then
                                            ActAngle = Return_ActiveWallFrictionDeltaRAD(MyW, SoilX.FR)
                                        End If
                                        Kact = Coulomb_Ka(SoilX.FR * Math.PI / 180, Math.PI / 2, 0.0#, ActAngle, True, True)
                                        StressOUT = Math.Max(Kact * StressIN - 2 * SoilX.c * Math.Sqrt(Kact), 0.0#)
                                    End If
                                    R.RL(LK).sxi(j, MyN) = StressOUT
                                    R.RL(LK).sxj(j, MyN) = StressOUT
                                Next j
                            End If
                        End If
                    End If
                End If
            Next LK

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the net shear resistance of the key lines: resisting force minus driving force,
    ''' capped by the factored concrete shear capacity. Both forces are integrated from up and from
    ''' the sxi and sxj values stored for stage MyN.
    ''' </summary>
    Public Function ShearKeyShearCapacity(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef DR_Side As Integer, ByRef MyU As Integer, ByRef CC As ConcreteCode, ByRef OptionIncludeAxial As Boolean, ByRef P3 As Project3D_Deep) As Double
        Dim LK As Integer, NumPts As Integer, j As Integer, Qact As Double, Qpass As Double, DQ As Double
        Dim EL As Double, XtempActiveEL As Double, XtempPassiveEL As Double, dl As Double, TSLAB As New ConcreteSection(0)
        Dim AddedCap As Double, Vc As Double, ConvF As Double, ConvM As Double, ConvS As Double, phi As Double, Vore As Double
        Dim XtempIF As Double, XtempIFB As Double, Z0 As Double, Dpt As Double, QpTot As Double, QaTot As Double
        ' CC.Fv scales the concrete capacity below.
        phi = CC.Fv
        Try
            ' TSLAB starts with no reinforcement layers before RT_Wall_GetSlabAtZ fills it.
            Call SlabResetReinforcementLayers(TSLAB, 0, 0)
            XtempIF = R.x(0)
            XtempIFB = R.x(0) + R.B
            ' Sheet-pile forces are weighted per spacing. The up term is weighted by
            ' WidthH/SpaceH, and the stress term by Sact/SpaceH on the driving line or
            ' Spass/SpaceH on the resisting line. Here dl holds that driving ratio.
            If R.GeneralType = RT_Wall.General_Type.Steel_Sheet_Pile Then
                dl = R.Sact / R.SpaceH
                Dim dp As Double = R.Spass / R.SpaceH
                Dim dw As Double = R.WidthH / R.SpaceH
                For LK = 0 To R.RL.GetUpperBound(0)
                    If R.RL(LK).IsKey Is Nothing = True Then Continue For
                    If R.RL(LK).IsKey(0) = True Then
                        NumPts = R.RL(LK).yp.GetUpperBound(0)
                        EL = 0.5 * (R.RL(LK).yp(0) + R.RL(LK).yp(NumPts))
                        Find_RT_Xlimits_AtEL(R, EL, XtempActiveEL, XtempPassiveEL)
                        If R.RL(LK).xp(0) = R.RL(LK).xp(R.RL(LK).xp.GetUpperBound(0)) Then  'Vertical
                            ' Z0 takes the mid-elevation of each vertical key line, so the last
                            ' one found sets where the section is read.
                            Z0 = EL
                            For j = 0 To NumPts - 1
                                Dpt = Math.Abs(R.RL(LK).yp(j) - R.RL(LK).yp(j + 1))
                                ' DR_Side <= 0 counts a line at the passive limit as resisting
                                ' (QpTot) and one at the active limit as driving (QaTot). The
                                ' other side swaps the limits, matching where the stresses were
                                ' written.
                                If DR_Side <= 0 Then
                                    If R.RL(LK).xp(0) = XtempPassiveEL Then 'sloping towards the active region soil vertical
                                        ' The segment force is 0.5·Dpt·((up_j + up_j+1)·dw +
                                        ' (sxi_j + sxj_j)·dp). Example: Dpt = 2, up = 10 and 12,
                                        ' sxi = sxj = 30, dw = 0.5 and dp = 0.8 give 1·(11 + 48) =
                                        ' 59.
                                        EL = 0.5 * Dpt * ((R.RL(LK).up(j, MyN) + R.RL(LK).up(j + 1, MyN)) * dw + (R.RL(LK).sxi(j, MyN) + R.RL(LK).sxj(j, MyN)) * dp)
                                        QpTot = QpTot + EL
                                    ElseIf R.RL(LK).xp(0) = XtempActiveEL Then 'Sloping Away from active region soil
                                        EL = 0.5 * Dpt * ((R.RL(LK).up(j, MyN) + R.RL(LK).up(j + 1, MyN)) * dw + (R.RL(LK).sxi(j, MyN) + R.RL(LK).sxj(j, MyN)) * dl)
                                        QaTot = QaTot + EL
                                    End If
                                Else
                                    If R.RL(LK).xp(0) = XtempActiveEL Then 'sloping towards the active region soil vertical
                                        EL = 0.5 * Dpt * ((R.RL(LK).up(j, MyN) + R.RL(LK).up(j + 1, MyN)) * dw + (R.RL(LK).sxi(j, MyN) + R.RL(LK).sxj(j, MyN)) * dp)
                                        QpTot = QpTot + EL
                                    ElseIf R.RL(LK).xp(0) = XtempPassiveEL Then 'Sloping Away from active region soil
                                        EL = 0.5 * Dpt * ((R.RL(LK).up(j, MyN) + R.RL(LK).up(j + 1, MyN)) * dw + (R.RL(LK).sxi(j, MyN) + R.RL(LK).sxj(j, MyN)) * dl)
                                        QaTot = QaTot + EL
                                    End If
                                End If
                            Next j
                        End If
                    End If
                Next LK
            Else
                For LK = 0 To R.RL.GetUpperBound(0)
                    If R.RL(LK).IsKey Is Nothing = True Then Continue For
                    If R.RL(LK).IsKey(0) = True Then
                        NumPts = R.RL(LK).yp.GetUpperBound(0)
                        EL = 0.5 * (R.RL(LK).yp(0) + R.RL(LK).yp(NumPts))
                        Find_RT_Xlimits_AtEL(R, EL, XtempActiveEL, XtempPassiveEL)
                        If R.RL(LK).xp(0) = R.RL(LK).xp(R.RL(LK).xp.GetUpperBound(0)) Then  'Vertical
                            Z0 = EL
                            For j = 0 To NumPts - 1
                                Dpt = Math.Abs(R.RL(LK).yp(j) - R.RL(LK).yp(j + 1))
                                ' Other wall types use the unweighted sum of the two up values at
                                ' j and j+1 and the two stress values at point j.
                                EL = 0.5 * Dpt * (R.RL(LK).up(j, MyN) + R.RL(LK).up(j + 1, MyN) + R.RL(LK).sxi(j, MyN) + R.RL(LK).sxj(j, MyN))
                                If DR_Side <= 0 Then
                                    If R.RL(LK).xp(0) = XtempPassiveEL Then 'sloping towards the active region soil vertical
                                        QpTot = QpTot + EL
                                    ElseIf R.RL(LK).xp(0) = XtempActiveEL Then 'Sloping Away from active region soil
                                        QaTot = QaTot + EL
                                    End If
                                Else
                                    If R.RL(LK).xp(0) = XtempActiveEL Then 'sloping towards the active region soil vertical
                                        QpTot = QpTot + EL
                                    ElseIf R.RL(LK).xp(0) = XtempPassiveEL Then 'Sloping Away from active region soil
                                        QaTot = QaTot + EL
                                    End If
                                End If
                            Next j
                        End If

                    End If
                Next LK
            End If


        Catch ex As Exception

        End Try

        ' The net force is negative when the driving total exceeds the resisting total.
        AddedCap = QpTot - QaTot
        ' The factors stay 1 unless MyU is 2 or more; then the section is converted from
        ' UnitConvert(MyU - 1) to UnitConvert(0).
        ConvF = 1.0#
        ConvM = 1.0#
        ConvS = 1.0#
        Try
            ' The wall section is read at Z0. With no vertical key line, Z0 stays 0 and both
            ' totals are 0.
            Call RT_Wall_GetSlabAtZ(R, Z0, TSLAB, MyU, P3.Concrete(R.ConcMatIndex).Fc, P3.RebarSteel(R.ConcSteelIndex).Fb, P3.Concrete(R.ConcMatIndex).E, P3.RebarSteel(R.ConcSteelIndex).E, P3.GeneralInfo, -1, -1)
            Dim TCC As UnitConversion
            If MyU >= 2 Then
                TCC = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(0))
                TSLAB.ModifyUnits(TCC, False)
                ConvF = 1.0# / TCC.F
                ConvS = TCC.F
                ConvM = TCC.M
            End If
            ' DQ combines the force factor 1/F with CC.Fv.
            DQ = ConvF * phi

            ' The absolute net force, scaled by ConvS, is passed to Vconc_Cap_Rect along with
            ' OptionIncludeAxial.
            Vc = DQ * Vconc_Cap_Rect(TSLAB, 0.0#, 0.0#, 0.0#, ConvS * Math.Abs(AddedCap), Vore, OptionIncludeAxial, False)
            If R.GeneralType = RT_Wall.General_Type.Steel_Sheet_Pile Then
                ' Sheet-pile capacity is scaled by WidthH/SpaceH to match the per-spacing forces.
                Vc = Vc * (R.WidthH / R.SpaceH)
            End If
            ' The result is the smaller of capacity and net force, so a negative net force passes
            ' through unless Vc is lower. If the section or capacity step throws, AddedCap is
            ' returned uncapped.
            AddedCap = Math.Min(Vc, AddedCap)
        Catch ex As Exception

        End Try

        ShearKeyShearCapacity = AddedCap
    End Function
End Module
End Namespace
