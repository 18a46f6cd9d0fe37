' Works out earth-pressure coefficients and wedge geometry for the wall analysis text input.
' PAR_SetKpValues and PAR_SetKpRankineBase pick a passive coefficient Kp and a label string from
' the stage's equation selector. They fall back to a level-ground formula when there is no wall
' friction, slope, seismic or wall-tilt term. Find_AverageWedgeAngle fixes a base elevation and a
' side for a layer, then hands them to Find_SurfacePointIntersect, which casts an inclined line up
' to the ground-surface polyline and measures the average elevation and the angle along it.
' PARATIE_ReturnClayString formats one clay record and can reduce strength and Ka/Kp by the
' stage-0 design factors.
Namespace DEEPEX2014

Partial Module MOD_PARATIE
    ''' <summary>
    ''' Returns Kp in temp2 and its label in tempSKP1. Only the two Coulomb choices also return an
    ''' active coefficient in temp2A; otherwise temp2A is left untouched.
    ''' WarningSlopeExceedsFrictionDownB is only ever set True here and is never cleared.
    ''' </summary>
    Public Sub PAR_SetKpValues(ByRef ST As Stage, ByRef MyFR As Double, ByRef temp2 As Double, ByRef temp2A As Double, ByRef temp1 As Double, ByRef tempSKP1 As String, ByRef WarningSlopeExceedsFrictionDownB As Boolean, ByRef Ax As Double, ByRef Ay As Double, ByRef DFR As Double, ByRef BETAsurface As Double, ByRef BETAwall As Double)
        'Set kp values
        temp2 = (1 + Math.Sin(MyFR * Math.PI / 180)) / (1 - Math.Sin(MyFR * Math.PI / 180))
        ' Any wall friction, surface slope, seismic coefficient or non-vertical wall (BETAwall
        ' other than 90) sends the calculation to the selected method.
        If DFR <> 0 Or BETAsurface <> 0 Or Ax <> 0 Or Ay <> 0 Or BETAwall <> 90 Then
            ' Selectors 1, 2 and 3 compute Kp for a vertical wall and then correct for tilt
            ' through Adjust_Kp_InclinedWall; 4, 5, 6 and the default pass BETAwall directly into
            ' their formula.
            Select Case ST.RESIST_KP_EQUATION_DFR
                Case 3
                    'Lancellotta
                    temp2 = Lancellota_Kp(MyFR, BETAsurface, DFR, False, True, Ax, Ay)
                    If BETAwall <> 90 Then
                        Dim cD = New MOD_DM7_Calcs.DM72_Calculations
                        temp2 = cD.Adjust_Kp_InclinedWall(temp2, MyFR, BETAwall, False)
                    End If
                    tempSKP1 = GetKpString("Lancellotta_", MyFR, DFR, BETAsurface, Ax, Ay, True)
                Case 1
                    'Butee table values
                    temp2 = Kp_ButteeTable(BETAsurface, DFR, MyFR, False, True)
                    tempSKP1 = GetKpString("Butee_", MyFR, DFR, BETAsurface, Ax, Ay, True)

                    If BETAwall <> 90 Then
                        Dim cD = New MOD_DM7_Calcs.DM72_Calculations
                        temp2 = cD.Adjust_Kp_InclinedWall(temp2, MyFR, BETAwall, False)
                    End If
                Case 2
                    'DM7.2 Adaptive Nonlinear formulation with user input for soil-wall interface friction
                    temp2 = Caquot_Kp(MyFR, DFR, BETAsurface, False, True)
                    tempSKP1 = GetKpString("DM7.2_", MyFR, DFR, BETAsurface, Ax, Ay, True)
                    If BETAwall <> 90 Then
                        Dim cD = New MOD_DM7_Calcs.DM72_Calculations
                        temp2 = cD.Adjust_Kp_InclinedWall(temp2, MyFR, BETAwall, False)
                    End If

                Case 4
                    temp2 = EC7_Kp(MyFR, BETAsurface, BETAwall, DFR, False, True)
                    tempSKP1 = GetKpString("EC7_", MyFR, DFR, BETAsurface, Ax, Ay, True)
                Case 5
                    'EC7 Orr
                    temp2 = EC7_Kp_Orr(MyFR, BETAsurface, BETAwall, DFR, False, True)
                    tempSKP1 = GetKpString("EC7.Orr_", MyFR, DFR, BETAsurface, Ax, Ay, True)

                Case 6
                    'NEW Coulomb Wedge method
                    temp2 = Coulomb_Kp_DAS(MyFR, BETAsurface, BETAwall, DFR, False, True, Ax, Ay)
                    tempSKP1 = GetKpString("Coulomb_", MyFR, DFR, BETAsurface, Ax, Ay, True)
                    ' The Coulomb choices also return an active coefficient for the same geometry.
                    temp2A = Coulomb_Ka(MyFR, BETAwall, BETAsurface, DFR, False, True)
                Case Else
                    'Coulomb Wedge method Ridgeway-Henkel
                    temp2 = Coulomb_Kp(MyFR, BETAsurface, BETAwall, DFR, False, True, Ax, Ay)
                    tempSKP1 = GetKpString("Coulomb_", MyFR, DFR, BETAsurface, Ax, Ay, True)
                    temp2A = Coulomb_Ka(MyFR, BETAwall, BETAsurface, DFR, False, True)
            End Select
            ' Both values are rounded to 3 decimals so tiny floating differences do not decide the
            ' warning. A slope equal to the friction angle also triggers it.
            If Math.Round(Math.Abs(BETAsurface), 3) >= Math.Round(MyFR, 3) Then WarningSlopeExceedsFrictionDownB = True

        Else
            'base it on rankine formulation
            If Not Auto_SoilKP_Caquot Then
                'Set to the old-style, used in all versions prior to ZalreRel 2021 v1.4d, but is identical to Caquot approach anyway
                tempSKP1 = GetKpString("Rankine_", MyFR, 0, 0, 0, 0, True)
                ' Gives the same Rankine value as the default above. It is used when the
                ' module-level Auto_SoilKP_Caquot switch is off, not a parameter as in
                ' PAR_SetKpRankineBase.
                temp2 = (1 + Math.Sin(MyFR * Math.PI / 180)) / (1 - Math.Sin(MyFR * Math.PI / 180))
            Else
                'NEW default for ZalreRel 2021 v1.4d
                Select Case ST.RESIST_KP_EQUATION_DFR
                    ' With no geometry terms, only selector 2 uses the Caquot routine. Every other
                    ' selector, including Lancellotta and Coulomb, falls to the table with zero
                    ' slope and friction.
                    Case 2
                        'DM7.2 Adaptive Nonlinear formulation with user input for soil-wall interface friction
                        tempSKP1 = GetKpString("DM7.2_", MyFR, 0, 0, 0, 0, True)
                        temp2 = Caquot_Kp(MyFR, 0, 0, False, True)
                    Case Else
                        tempSKP1 = GetKpString("Butee_", MyFR, 0, 0, 0, 0, True)
                        temp2 = Kp_ButteeTable(0, 0, MyFR, False, True)
                End Select
            End If

        End If
    End Sub

    ''' <summary>
    ''' Makes the same level-ground choice as the fallback branch of PAR_SetKpValues, but the switch
    ''' comes in as Auto_SoilKP_CaquotB and the results go to tempKpRankine and tempSKP.
    ''' </summary>
    Public Sub PAR_SetKpRankineBase(ByRef Auto_SoilKP_CaquotB As Boolean, ByRef ST As Stage, ByRef FRdeg As Double, ByRef tempKpRankine As Double, ByRef tempSKP As String)
        If Not Auto_SoilKP_CaquotB Then
            tempKpRankine = (1 + Math.Sin(FRdeg * Math.PI / 180)) / (1 - Math.Sin(FRdeg * Math.PI / 180))
            tempSKP = GetKpString("Rankine_", FRdeg, 0, 0, 0, 0, True)
        Else
            'NEW default for ZalreRel 2021 v1.4d
            'Set kp values
            Select Case ST.RESIST_KP_EQUATION_DFR
                Case 2
                    'DM7.2 Adaptive Nonlinear formulation with user input for soil-wall interface friction
                    tempKpRankine = Caquot_Kp(FRdeg, 0, 0, False, False)
                    tempSKP = GetKpString("DM7.2_", FRdeg, 0, 0, 0, 0, True)
                Case Else
                    tempKpRankine = Kp_ButteeTable(0, 0, FRdeg, False, True)
                    tempSKP = GetKpString("Butee_", FRdeg, 0, 0, 0, 0, True)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returns the angle in degrees of the straight line from the wall's surface point to where an
    ''' inclined line from the layer base meets ground. Returns 0 when the base is at or above the
    ''' surface point, or when an exception occurs before the angle is set.
    ''' </summary>
    Public Function Find_AverageWedgeAngle(ByRef MyN As Integer, ByRef ST As Stage, ByRef MySide As Integer, ByRef MyW As WallInstance, ByVal AngleD As Double, ByRef iLayer As Double,
                                           ByRef MyB As Boring, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep) As Double
        'this returns the average wedge angle wrt the pile wall
        Dim ElBase, Xtop, Ztop, Zmin, MyR, MyFR As Double
        Dim Zaverage As Double = 0
        Dim myAngle As Double = AngleD
        Dim MySide1 As New Boolean
        Dim X1 As Double
        Dim ZS As Double
        MySide1 = True
        X1 = MyW.X
        ZS = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
        ' Side 0 starts from the wall X and the elevation of the last left-surface point and
        ' searches leftward. Side 1 starts at the first right-surface point and searches
        ' rightward.
        If MySide = 1 Then MySide1 = False : X1 = ST.SurfaceR(0).X : ZS = ST.SurfaceR(0).Y
        Try

            ' The last layer ends at the active wall bottom; any other layer ends at the top
            ' elevation of the next layer.
            If MyB.Nlayers = iLayer Then
                ElBase = ST.WallBottomActive
            Else
                ElBase = MyB.MyLayers(iLayer + 1).EL
            End If
            If ElBase >= ZS Then Return (0) 'pile does not intersect with slope

            ' The line is tilted by AngleD/2 + 45 degrees (AngleD = 30 gives 60). Arguments are
            ' positional: Zmin receives the average elevation, and the local Zaverage receives
            ' AngleAve, which is the value this function returns.
            Find_SurfacePointIntersect(MyN, ST, MyW, myAngle / 2 + 45, MySide1, X1, ElBase,
                                       MyI, Xtop, Ztop, Zmin, Zaverage, P3)

        Catch ex As Exception

        End Try


        Return (Zaverage)
    End Function

    ''' <summary>
    ''' Outputs are Xtop/Ztop, the intersection point; Zaverage, the length-weighted mean ground
    ''' elevation between wall and intersection; and AngleAve, the chord angle in degrees.
    ''' </summary>
    Public Sub Find_SurfacePointIntersect(ByRef MyN As Integer, ByRef ST As Stage, ByRef MyW As WallInstance, ByRef angleDEG As Double, ByRef LookLeft As Boolean,
                                          ByRef Xo As Double, ByRef Zo As Double, ByRef MyI As ProjectInformation, ByRef Xtop As Double, ByRef Ztop As Double, ByRef Zaverage As Double, ByRef AngleAve As Double, ByRef P3 As Project3D_Deep)
        ' look for intersection of pile angle through Xo, Zo with ground surface

        Dim X2, Z2, XX, ZZ, X1, Z1, X(), Z(), MySlope As Double
        Dim Ai, LR, A, AngR As Double
        Dim iNint, N, i1, j1, i2, j2 As Integer
        Dim FoundB, MySide As New Boolean
        Dim Zacc As Double
        Dim Zwall As Double
        Dim LineLength As Double = 0
        N = MyN

        XX = Xo
        ZZ = MOD_DeepCalculator.Y_Surface(N, XX, ST, MyW, P3, False)


        ' angleDEG is measured from vertical, so the slope is cot(angle). It is negated when
        ' looking left so the line rises as X decreases; angleDEG = 60 gives |slope| = 0.577.
        If LookLeft Then MySlope = Math.Tan(angleDEG * Math.PI / 180 + Math.PI / 2) Else MySlope = Math.Tan(Math.PI / 2 - angleDEG * Math.PI / 180)


        Dim slsurf As New SlidingSurface
        ' Fills X and Z with the ground-surface polyline for this stage. The segment search below
        ' treats X as ordered left to right.
        slsurf.SetGroundSurfaceArrayStage(MyN, ST, MyW, X, Z, True, MyI)

        Zwall = ZZ

        ' i1 and i2 return the polyline indices bracketing the hit. They are put in order below so
        ' the loops run forward.
        FoundB = Find_Line_SurfaceIntersectionFromPoint(Xo, Zo, MySlope, X2, Z2, X, Z, LookLeft, i1, i2)

        If FoundB Then
            Xtop = X2 : Ztop = Z2
            If i1 > i2 Then Mod_Math.SwapValues(i1, i2)


            For j1 = 0 To X.GetUpperBound(0) - 1
                ' A vertical step exactly at Xo also matches. Zwall then takes its lower end, and
                ' when looking right the walk starts after the step.
                If (Xo >= X(j1) And Xo < X(j1 + 1)) Or (X(j1) = X(j1 + 1) And Xo = X(j1)) Then ' this is the segment that includes X and Z
                    iNint = j1
                    If X(j1) = X(j1 + 1) Then
                        Zwall = Math.Min(Z(j1), Z(j1 + 1))
                        If Not LookLeft Then iNint = j1 + 1
                    End If
                    Exit For
                End If
            Next

            If LookLeft Then

                X1 = Xtop : Z1 = Ztop
                ' Walks from the hit point rightward through vertices up to index iNint. Each
                ' segment's length times its mid elevation is added (trapezoid rule).
                For j1 = i1 To iNint - 1
                    LR = Mod_Math.LineLength(X1, Z1, X(j1 + 1), Z(j1 + 1))
                    LineLength += LR
                    Zacc += LR * (Z1 + Z(j1 + 1)) / 2
                    X1 = X(j1 + 1) : Z1 = Z(j1 + 1)
                Next j1
            Else

                X1 = Xo : Z1 = Zwall
                ' Walks right from the wall point. Once the next vertex lies beyond Xtop, the last
                ' partial segment ends at the hit point and the loop stops.
                For j1 = iNint To i2 - 1
                    If Xtop < X(j1 + 1) Then
                        LR = Mod_Math.LineLength(X1, Z1, Xtop, Ztop)
                        LineLength += LR
                        Zacc += LR * (Ztop + Z1) / 2
                        Exit For
                    Else
                        LR = Mod_Math.LineLength(X1, Z1, X(j1 + 1), Z(j1 + 1))
                        LineLength += LR
                        Zacc += LR * (Z1 + Z(j1 + 1)) / 2
                        X1 = X(j1 + 1) : Z1 = Z(j1 + 1)

                    End If
                Next j1
            End If
            ' Example: two segments of length 2 with mid elevations 10 and 12 give (20 + 24) / 4 =
            ' 11. A zero total length gives a non-finite Double rather than an exception.
            Zaverage = Zacc / LineLength
            ' Chord angle from the wall surface point to the hit. Xtop = Xo makes the Double
            ' division infinite, and Atan then returns ±90.
            AngleAve = Math.Atan((Ztop - Zwall) / Math.Abs(Xo - Xtop)) * 180 / Math.PI
        Else
            ' With no hit, the point collapses to the surface at Xo and the angle is 0.
            Xtop = Xo : Ztop = ZZ : Zaverage = Ztop : AngleAve = 0
        End If

    End Sub

    ''' <summary>
    ''' Returns text ending in a 'Clay' record of ten space-separated fields. The ByRef outputs
    ''' return the coefficients and friction angles that record uses, plus descriptive text.
    ''' </summary>
    Public Function PARATIE_ReturnClayString(ByRef SL As Soil, ByVal MyU As Integer, ByVal tempCODE0 As SoilCodeCase, ByVal UseTempCode0 As Boolean, ByRef MyI As ProjectInformation, ByRef KaCV As Double, ByRef KaP As Double,
                                             ByRef KpCV As Double, ByRef KpP As Double, ByRef MyFRcv As Double, ByRef MyFRp As Double, ByRef tempSKa As String, ByRef tempSKp As String) As String

        PARATIE_ReturnClayString = ""
        Dim UNDR As Integer = -1
        Dim MyC As Double = 1000
        ' Su is divided by MyC: 1000 when MyU is below 2, otherwise the project's ConvC.
        If MyU >= 2 Then MyC = MyI.ConvC
        If SL.IsUndrained = True Then UNDR = 1 Else UNDR = 0

        ' Without the stage-0 code, the soil's own values pass through unchanged after asterisk
        ' comment lines.
        If UseTempCode0 = False Then
            PARATIE_ReturnClayString += "*Set User Specified Default KaP, KpP for clay type soil" & vbCrLf
            PARATIE_ReturnClayString += "* Base parameters: FRcv= " & Math.Round(SL.FRcv, 3) & ", KaCV= " & Math.Round(SL.KaCV, 3) & ", KpCV= " & Math.Round(SL.KpCV, 3) & ", FRpeak= " & Math.Round(SL.FRpeak, 3) & ", KaP= " & Math.Round(SL.KaP, 3) & ", KpP= " & Math.Round(SL.KpP, 3) & "Su= " & Math.Round(SL.Su / MyC, 3) & "" & vbCrLf

            PARATIE_ReturnClayString += "Clay " & UNDR & " " & SL.FRcv & " " & SL.KaCV & " " & SL.KpCV & " " & SL.FR & " " & SL.KaP & " " & SL.KpP & " " & SL.Su / MyC & " " & SL.Eu & " " & SL.Kwu & vbCrLf
            KaCV = SL.KaCV : KaP = SL.KaP : KpCV = SL.KpCV : KpP = SL.KpP
            MyFRcv = SL.FRcv : MyFRp = SL.FRpeak
            tempSKa = "Clay model: Default Ka (from soil type dialog) used in all stages"
            tempSKp = "Clay model: Dafault Kp (from soil type dialog) used in all stages"
        Else
            Dim RFRpD, RFRcvD, RFRp, RFRcv, RFRP_RAD, RFRCV_RAD, RSuD As Double
            Dim RKaP, RKpP, RKaCV, RKpCV As Double
            Dim MySKP1, MySKP, MySKA As String 'used to write rankine equation kp values
            Dim FSthrKaCV, FSthrKaP, FSthrKCV, FSthrKP, FSthrANCHT, FSthrANCHP As Double

            Dim DriveEarth As Double = 1
            Dim ResErth As Double = 1
            Dim KPCVRat As Double = 1
            Dim KPPRat As Double = 1
            Dim KAPRat As Double = 1
            Dim KACVRat As Double = 1
            Dim KPCVrat2 As Double = 1
            Dim KPPrat2 As Double = 1
            Dim KAPrat2 As Double = 1
            Dim KACVrat2 As Double = 1
            Dim FSanchT As Double = 1
            Dim FSanchP As Double = 1
            Dim resisratio As Double = 1
            Dim tempSKP2 As String = ""

            FSthrANCHP = tempCODE0.F_Fr
            FSthrANCHT = tempCODE0.F_Su
            FSthrKaCV = tempCODE0.F_gDSTAB
            FSthrKaP = tempCODE0.F_gSTAB

            RFRP_RAD = SL.FRpeak * Math.PI / 180    'convert to radians
            RFRCV_RAD = SL.FRcv * Math.PI / 180
            RSuD = SL.Su / FSthrANCHT / MyC
            ' Friction is factored on its tangent: FRpeak = 30 with F_Fr = 1.25 gives atan(0.5774
            ' / 1.25) ≈ 24.79 degrees. Su above is divided by F_Su as well as MyC.
            RFRpD = Math.Atan(Math.Tan(RFRP_RAD) / FSthrANCHP) * 180 / Math.PI         'used to calculate new kp and ka values
            RFRpD = Math.Round(RFRpD, 3)
            FSthrANCHT = tempCODE0.F_Su
            DriveEarth = tempCODE0.F_DriveEarth
            resisratio = tempCODE0.F_RES
            ResErth = tempCODE0.F_RES


            ' With the global multiplier on, the driving and resisting earth factors become 1, so
            ' only the strength factoring changes Ka and Kp.
            If tempCODE0.UseGlobalMultiplierInParatie Then
                ResErth = 1
                DriveEarth = 1

            End If
            resisratio = 1 / tempCODE0.F_RES
            KPPrat2 = tempCODE0.F_gSTAB
            KAPrat2 = tempCODE0.F_LV
            KPCVrat2 = tempCODE0.F_LP
            KACVrat2 = tempCODE0.F_EQ
            FSanchT = tempCODE0.F_ANCH_T
            FSanchP = tempCODE0.F_ANCH_P
            MySKP = "* Des Approach from stage 0, Kp and Ka for Clay type soil. FS_Su = " & Math.Round(FSthrANCHT, 3) & vbCrLf
            MySKP += "* Kp, Ka cannot be modified in future stages. FrCalc = ATAN(tan(FR)/FS)= ATAN[tan(FR)/" & Math.Round(FSthrANCHP, 3) & "]" & vbCrLf
            MySKP += "* FS_FR = " & FSthrANCHP & ", FS_Su'= " & FSthrANCHT & vbCrLf
            MySKP += "* Base Earth act: Unfav. FS_DriveEarth= " & Math.Round(tempCODE0.F_DriveEarth, 3) & ", Earth resist Fearth.res= " & Math.Round(tempCODE0.F_RES, 3) & vbCrLf

            MySKP += "* Base param: FRcv= " & Math.Round(SL.FRcv, 3) & ", KaCV= " & Math.Round(SL.KaCV, 3) & ", KpCV= " & Math.Round(SL.KpCV, 3) & ", FRpeak= " & Math.Round(SL.FRpeak, 3) & ", KaP= " & Math.Round(SL.KaP, 3) & ", KpP= " & Math.Round(SL.KpP, 3) & "Su= " & Math.Round(SL.Su / MyC, 3) & ""
            If tempCODE0.UseGlobalMultiplierInParatie Then
                MySKP += "*IMPORTANT: Strength adjustments FS_DriveEarth and FS_Resist not applied here because global results are multiplied at end by FS_DriveEarth" & vbCrLf
                tempSKP2 = MySKP & "* IMPORTANT: Used Unfavorable FS_DriveEarth= " & Math.Round(DriveEarth, 3) & ", Earth resistance Fearth.res= " & Math.Round(resisratio, 3) & vbCrLf
            End If
            ' The angle is rounded to 3 decimals in radians, so the factored Kp/Ka use a slightly
            ' coarser angle than the base terms.
            RFRp = Math.Round(RFRpD * Math.PI / 180, 3)
            Dim FRP As Double = Math.Round(SL.FRpeak, 3)


            ' The old path scales the soil's KpP by the ratio of Rankine Kp at the factored and
            ' base angles. The new path reads the table at the rounded radian angle and ignores
            ' KpP. Both divide by ResErth.
            If Auto_SoilKP_Caquot = False Then
                'old approach
                KPPRat = Math.Round(((1 + Math.Sin(RFRp)) / (1 - Math.Sin(RFRp))) / ((1 + Math.Sin(RFRP_RAD)) / (1 - Math.Sin(RFRP_RAD))), 4)
                RKpP = SL.KpP * KPPRat
                RKpP = RKpP * (1 / ResErth)
                MySKA = "*KpPcalc= (1/ Fres) x KpP x New Rankine Kp(" & RFRp & " deg) / Base Rankine Kp(" & FRP & " deg) = " & Math.Round(RKpP, 3) & vbCrLf

            Else
                'New approach as of ZalreRel 2021 v1.4d
                RKpP = MODsoils.Kp_ButteeTable(0, 0, RFRp, True, True)
                RKpP *= (1 / ResErth)
                MySKA = "*KpPcalc= (1 / Fres) x KpP Caquot (" & RFRp & " = " & Math.Round(RKpP, 3) & vbCrLf
            End If

            RKpP = Math.Round(RKpP, 4)
            ' KPPRat is reused for the Rankine Ka ratio, which rises as friction drops: 30 to
            ' about 24.79 degrees gives about 0.409 / 0.333 ≈ 1.23. KaP is then multiplied by
            ' DriveEarth.
            KPPRat = ((1 - Math.Sin(RFRp)) / (1 + Math.Sin(RFRp))) / ((1 - Math.Sin(RFRP_RAD)) / (1 + Math.Sin(RFRP_RAD)))
            RKaP = SL.KaP * KPPRat
            RKaP = RKaP * DriveEarth
            RKaP = Math.Round(RKaP, 4) 'new kap value
            MySKA += "* KaPcalc=  FS_DriveEarth x KaP x New Rankine Ka(" & RFRpD & " deg) / Base Rankine Ka(" & FRP & " deg) = " & Math.Round(RKaP, 3) & vbCrLf

            RFRCV_RAD = (SL.FRcv * Math.PI) / 180

            ' Applies the same tangent reduction and rounding to the constant-volume angle.
            RFRcvD = Math.Round(Math.Atan(Math.Tan((SL.FRcv * Math.PI) / 180) / FSthrANCHP) * 180 / Math.PI, 3)
            RFRcv = Math.Round(RFRcvD * Math.PI / 180, 3)
            Dim FRCV As Double = SL.FRcv
            If Auto_SoilKP_Caquot = False Then
                'old approach
                'rankine smoothing formula
                KPCVRat = Math.Round(((1 + Math.Sin(RFRcv)) / (1 - Math.Sin(RFRcv))) / ((1 + Math.Sin(RFRCV_RAD)) / (1 - Math.Sin(RFRCV_RAD))), 4)
                RKpCV = SL.KpCV * KPCVRat
                RKpCV = RKpCV * (1 / ResErth)
                MySKA += "* KpCVcalc= (1/ Fres) x KpCV x New Rankine Kp(" & RFRcvD & " deg) / Base Rankine Kp(" & SL.FRcv & " deg) = " & Math.Round(RKpCV, 3) & vbCrLf

            Else
                'New approach as of ZalreRel 2021 v1.4d
                RKpCV = MODsoils.Kp_ButteeTable(0, 0, RFRcv, True, True)
                RKpCV *= (1 / ResErth)
                MySKA += "* KpCVcalc= (1 / Fres) x KpCV Caquot (" & RFRcv & " = " & Math.Round(RKpCV, 3) & vbCrLf
            End If

            RKpCV = Math.Round(RKpCV, 4)
            ' The factored angles are returned in degrees, not the radians used in the ratios.
            MyFRcv = RFRcvD
            MyFRp = RFRpD
            KACVRat = ((1 - Math.Sin(RFRcv)) / (1 + Math.Sin(RFRcv))) / ((1 - Math.Sin(RFRCV_RAD)) / (1 + Math.Sin(RFRCV_RAD)))
            RKaCV = SL.KaCV * KACVRat
            RKaCV = RKaCV * DriveEarth
            RKaCV = Math.Round(RKaCV, 4)
            MySKA += "* KaCVcalc= FS_DriveEarth x KaCV x New Rankine Ka(" & RFRcvD & " deg) / Base Rankine Ka(" & SL.FRcv & " deg) = " & Math.Round(RKaCV, 3) & vbCrLf


            ' tempSKa receives the formula lines and tempSKp the factor header; neither is added
            ' to the returned string.
            tempSKa = MySKA
            tempSKp = MySKP

            KaCV = RKaCV
            KaP = RKaP
            KpCV = RKpCV
            KpP = RKpP

            ' Field order matches the unfactored branch, with factored angles, coefficients and
            ' Su.
            PARATIE_ReturnClayString += "Clay " & UNDR & " " & RFRcvD & " " & Math.Round(RKaCV, 4) & " " & RKpCV & " " & RFRpD & " " & RKaP & " " & Math.Round(RKpP, 4) & " " & RSuD & " " & SL.Eu & " " & SL.Kwu & vbCrLf

        End If

    End Function

End Module
End Namespace
