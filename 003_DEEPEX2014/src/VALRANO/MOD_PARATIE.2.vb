' Derives active (Ka) and passive (Kp) earth pressure coefficients for one wall stage, plus text
' lines showing how each value was reached. Paratie_SetSoilKaKp handles a single friction angle.
' It picks wall friction angles, gets coefficients from Rankine or Coulomb style helpers, then
' either scales base coefficients by a ratio or takes the computed values directly, with optional
' soil code factors. Paratie_SetClayKaKpForStage calls it four times, for critical-state and peak
' angles on the uphill and downhill sides, and appends each result's text to an echo string. All
' results return through ByRef arguments.
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_HINGES
Imports DEEPEX2014.MOD_WallResults

Namespace DEEPEX2014
Partial Module MOD_PARATIE
    ''' <summary>
    ''' tempSKP and tempSKA are overwritten before they are read, so text left from an earlier call
    ''' never leaks in. WarningSlopeExceedsFrictionB is only ever set to True here, never cleared,
    ''' so a caller sharing it across calls sees True if any call tripped it.
    ''' </summary>
    Sub Paratie_SetSoilKaKp(ByRef MyW As WallInstance, ByRef ST As Stage, ByRef UseWallFRP As Boolean, ByRef UseWallFRA As Boolean, ByRef BETAsurface As Double,
                                   ByRef Ax As Double, ByRef Ay As Double, ByRef MyFR As Double, ByRef MyFRB As Double,
                                   ByRef MyKPB As Double, ByRef MyKAB As Double, ByRef MyKA As Double,
                                   ByRef MyKP As Double, ByRef MyDFRA As Double, ByRef MyDFRP As Double,
                                   ByRef tempSKP As String, ByRef tempSKA As String, ByRef UseActualEquationsB As Boolean,
                                   ByRef WarningSlopeExceedsFrictionB As Boolean, ByRef UsesSoilCodeB As Boolean,
                                    ByRef FS_RES As Double, ByRef FS_Drive As Double, ByRef MySpaceS As String,
                                    ByRef DES As String, ByRef BETAwallDEG As Double)
        Dim DELTA As Double
        Dim KA As Double
        Dim KP As Double
        Dim KpRankine As Double
        Dim dummy1 As Double
        Dim dummy2 As Double
        Dim ActiveFrictionAngleString As String
        Dim PassiveFrictionAngleString As String
        Dim FS_RES_infactor As Double
        ' Passive results are divided by FS_RES through this inverse, while active results are
        ' multiplied by FS_Drive further down; FS_RES 1.25 gives 0.8.
        FS_RES_infactor = 1 / FS_RES
        KpRankine = (1 - Math.Sin(MyFRB * Math.PI / 180)) / (1 + Math.Sin(MyFRB * Math.PI / 180))
        If UseWallFRP = False Then
            DELTA = 0
        Else
            ' A type outside 0 to 2 leaves DELTA at its initial 0. Type 1 takes a percentage of
            ' the friction angle: DFRP 50 with MyFR 30 gives 15.
            Select Case (MyW.DFrictionType)
                Case 0
                    DELTA = 0
                Case 1
                    DELTA = MyW.DFRP * MyFR / 100 'as a percentage of FR
                Case 2
                    DELTA = MyW.DFR
            End Select
        End If
        ' The module-level EnableWallFrictionAdjust switch overrides every choice above and forces
        ' zero passive wall friction.
        If EnableWallFrictionAdjust = False Then DELTA = 0
        MyDFRP = DELTA

        ' dummy1 serves below as the base-angle divisor and tempSKP as its label, both at MyFRB.
        ' KP and its label come from PAR_SetKpValues at MyFR with the chosen DELTA, slope and wall
        ' angle.
        Call PAR_SetKpRankineBase(Auto_SoilKP_Caquot, ST, MyFRB, dummy1, tempSKP)
        Call PAR_SetKpValues(ST, MyFR, KP, dummy2, MyFR, PassiveFrictionAngleString,
                         WarningSlopeExceedsFrictionB, Ax, Ay, DELTA,
                         BETAsurface, BETAwallDEG)
        ' Ratio mode scales the base coefficient by how Kp changes between base and actual angle:
        ' MyKPB 3, KP 4, dummy1 3 gives 4, and the soil code path then gives 4 x 0.8 = 3.2 for
        ' FS_RES 1.25.
        If UseActualEquationsB = False Then
            MyKP = MyKPB * KP / dummy1
            If UsesSoilCodeB Then
                MyKP = MyKP * FS_RES_infactor
                tempSKP = MySpaceS & "* Kp" & DES & "H= [Kp" & DES & "HBase /FS_Resist] x [" & PassiveFrictionAngleString & "] / [" & tempSKP & "]=>" & vbCrLf
                tempSKP = tempSKP & MySpaceS & "* Kp" & DES & "H = [" & Math.Round(MyKPB, 3) & " /" & Math.Round(FS_RES, 3) & "] x " & Math.Round(KP, 3) & "/" & Math.Round(dummy1, 3) & " = " & Math.Round(MyKP, 3) & vbCrLf
            Else
                tempSKP = MySpaceS & "* Kp" & DES & "H= Kp" & DES & "HBase x  [" & PassiveFrictionAngleString & "] / [" & tempSKP & "]=>" & vbCrLf
                tempSKP = tempSKP & MySpaceS & "* Kp" & DES & "H = " & Math.Round(MyKPB, 3) & " x " & Math.Round(KP, 3) & " /" & Math.Round(dummy1, 3) & " = " & Math.Round(MyKP, 3) & vbCrLf
            End If
        Else
            MyKP = KP
            If UsesSoilCodeB Then
                MyKP = MyKP * FS_RES_infactor
                tempSKP = MySpaceS & "* Kp" & DES & "H= [1/FS_Resist] x [" & PassiveFrictionAngleString & "] =>" & vbCrLf
                tempSKP = tempSKP & "* Kp" & DES & "H = [1 /" & Math.Round(FS_RES, 3) & "] x [" & Math.Round(KP, 3) & "] = " & Math.Round(MyKP, 3) & vbCrLf
            Else
                tempSKP = MySpaceS & "* Kp" & DES & "H= " & PassiveFrictionAngleString & " = " & Math.Round(MyKP, 3) & vbCrLf
            End If
        End If

        If UseWallFRA = False Then
            DELTA = 0
        Else
            ' The helper works in radians, so the friction angle goes in through RAD and the
            ' returned delta is turned back into degrees for MyDFRA.
            DELTA = Return_ActiveWallFrictionDeltaRAD(MyW, RAD(MyFR)) * 180 / Math.PI
        End If
        If EnableWallFrictionAdjust = False Then DELTA = 0
        MyDFRA = DELTA
        tempSKA = GetKaString("Rankine_", MyFRB, 0, 0, 0, 0, True)
        ' Rankine Ka at the base angle is the ratio-mode divisor; MyFRB 30 gives 0.5 / 1.5 =
        ' 0.333. From here KP holds the active coefficient at MyFR.
        KA = (1 - Math.Sin(MyFRB * Math.PI / 180)) / (1 + Math.Sin(MyFRB * Math.PI / 180))
        ' Rankine applies only with no active wall friction requested, a flat surface and a
        ' vertical wall at 90 degrees; every other case uses Coulomb_Ka.
        If UseWallFRA = False And BETAsurface = 0 And BETAwallDEG = 90 Then
            ActiveFrictionAngleString = GetKaString("Rankine_", MyFR, 0, 0, 0, 0, True)
            KP = (1 - Math.Sin(MyFR * Math.PI / 180)) / (1 + Math.Sin(MyFR * Math.PI / 180))
        ElseIf BETAsurface <> 0 And DELTA = 0 Then

            ActiveFrictionAngleString = GetKaString("Coulomb_", MyFR, 0, BETAsurface, 0, 0, True)
            KP = Coulomb_Ka(MyFR, BETAwallDEG, BETAsurface, DELTA, False, True)
            ' Both angles are rounded to three decimals first, so a slope equal to the friction
            ' angle also raises the warning.
            If Math.Round(Math.Abs(BETAsurface), 3) >= Math.Round(MyFR, 3) Then WarningSlopeExceedsFrictionB = True
        Else

            ActiveFrictionAngleString = GetKaString("Coulomb_", MyFR, DELTA, BETAsurface, 0, 0, True)
            KP = Coulomb_Ka(MyFR, BETAwallDEG, BETAsurface, DELTA, False, True)
            If Math.Round(Math.Abs(BETAsurface), 3) >= Math.Round(MyFR, 3) Then WarningSlopeExceedsFrictionB = True
        End If

        ' Ratio mode: MyKAB 0.3, KP 0.3, KA 0.333 gives 0.27, and with a soil code FS_Drive 1.35
        ' raises it to 0.3645. Direct mode below takes KP itself, with the same optional factor.
        If UseActualEquationsB = False Then
            If UsesSoilCodeB = True Then
                MyKA = MyKAB * KP / KA
                MyKA = MyKA * FS_Drive
                tempSKA = MySpaceS & "* Ka" & DES & "H= Ka" & DES & "HBase x FS_DriveEarth x [" & ActiveFrictionAngleString & "] / [" & tempSKA & "]=> " & vbCrLf
                tempSKA = tempSKA & MySpaceS & "* Ka" & DES & "H = " & Math.Round(MyKAB, 3) & " x " & Math.Round(FS_Drive, 3) & " x " & Math.Round(KP, 3) & "/" & Math.Round(KA, 3) & " = " & Math.Round(MyKA, 3) & vbCrLf
            Else
                MyKA = MyKAB * KP / KA
                MyKA = MyKA
                tempSKA = MySpaceS & "* Ka" & DES & "H= Ka" & DES & "HBase x [" & ActiveFrictionAngleString & "] / [" & tempSKA & "]=> " & vbCrLf
                tempSKA = tempSKA & MySpaceS & "* Ka" & DES & "H = " & Math.Round(MyKAB, 3) & " x " & Math.Round(KP, 3) & "/" & Math.Round(KA, 3) & " = " & Math.Round(MyKA, 3) & vbCrLf
            End If
        Else
            If UsesSoilCodeB = True Then
                MyKA = KP
                MyKA = MyKA * FS_Drive
                tempSKA = MySpaceS & "* Ka" & DES & "H=  FS_DriveEarth x [" & ActiveFrictionAngleString & "] = " & Math.Round(FS_Drive, 3) & " x " & Math.Round(KP, 3) & " = " & Math.Round(MyKA, 3) & vbCrLf
            Else
                MyKA = KP
                tempSKA = MySpaceS & "* Ka" & DES & "H=  [" & ActiveFrictionAngleString & "] = " & Math.Round(KP, 3) & " = " & Math.Round(MyKA, 3) & vbCrLf
            End If
        End If
    End Sub
    ''' <summary>
    ''' FRcvB, FRpkB and their base coefficients are shared by both sides. The DES tags CV.U, PK.U,
    ''' CV.D and PK.D mark which result each text block belongs to.
    ''' </summary>
    Sub Paratie_SetClayKaKpForStage(ByRef MyW As WallInstance, ByRef ST As Stage, ByRef BetaUphill As Double,
                        ByRef BetaDownHill As Double, ByRef FRcvB As Double, ByRef FRpkB As Double,
                        ByRef FRcvD As Double, ByRef FRcvU As Double, ByRef FRpkD As Double,
                        ByRef FRpkU As Double, ByRef KaCVB As Double, ByRef KpCVB As Double,
                        ByRef KaPkB As Double, ByRef KpPkB As Double, ByRef KaCvD As Double,
                        ByRef KaCvU As Double, ByRef KpCvD As Double, ByRef KpCvU As Double,
                        ByRef KaPkD As Double, ByRef KaPkU As Double, ByRef KpPkD As Double,
                        ByRef KpPkU As Double, ByRef OptionIncludeWallFriction As Boolean,
                        ByRef UseActualEquationsB As Boolean, ByRef WarningSlopeExceedsB As Boolean,
                        ByRef UseSoilCodeB As Boolean, ByRef FS_RES As Double, ByRef FS_DRIVE As Double,
                        ByRef tempECHO As String, ByRef MySpaceS As String, ByRef MyWres As WallResults)

        ' Scratch targets for the wall friction angles each call returns; every call overwrites
        ' them.
        Dim KaPkBAux, KpPkBAux As Double
        Dim ActiveFrictionAngleString As String
        Dim PassiveFrictionAngleString As String
        Dim UseWallFRA As Boolean
        Dim UseWallFRP As Boolean
        UseWallFRA = ST.UseWallFRA
        UseWallFRP = ST.UseWallFRP
        ' Clays get wall friction only when the stage allows it; otherwise both flags are off for
        ' all four calls.
        If ST.IncludeWallFrictionForClays = False Then UseWallFRA = False : UseWallFRP = False
        ' 90 degrees means a vertical wall, which lets the callee pick Rankine on a flat surface.
        ' An inclined wall tilts the faces oppositely: BetaWall 5 gives 85 uphill and 95 downhill.
        Dim _phiUp As Double = 90 'Rankine
        Dim _phiDown As Double = 90 'Rankine
        If MyW.WallIsInclined = True Then
            _phiUp = 90 - MyW.BetaWall
            _phiDown = 90 + MyW.BetaWall
        End If
        Dim phiCoul As Double
        Dim phiCoul_ As Double
        ' DR_Side -1 gives the active role to the uphill angle; any other value swaps the two.
        If ST.DR_Side = -1 Then
            phiCoul = _phiUp 'ACTIVE
            phiCoul_ = _phiDown 'PASSIVE
        Else
            phiCoul = _phiDown 'ACTIVE
            phiCoul_ = _phiUp 'PASSIVE
        End If
        tempECHO = tempECHO & MySpaceS & "* UPHILL KaCV and KpCV (Critical state friction angle for clay layer)." & vbCrLf
        ' Uphill calls pass UseWallFRA as both the passive and active flag; downhill calls pass
        ' UseWallFRP for both. ActiveFrictionAngleString receives the callee's Kp text and
        ' PassiveFrictionAngleString its Ka text, so each echo block lists Ka lines before Kp
        ' lines.
        Call Paratie_SetSoilKaKp(MyW, ST, UseWallFRA, UseWallFRA, BetaUphill, 0, 0, FRcvU, FRcvB, KpCVB, KaCVB, KaCvU, KpCvU,
                                     KaPkBAux, KpPkBAux, ActiveFrictionAngleString, PassiveFrictionAngleString,
                                     UseActualEquationsB, WarningSlopeExceedsB, UseSoilCodeB, FS_RES,
                                     FS_DRIVE, MySpaceS, "CV.U", phiCoul)

        tempECHO = tempECHO & PassiveFrictionAngleString & vbCrLf
        tempECHO = tempECHO & ActiveFrictionAngleString & vbCrLf
        tempECHO = tempECHO & MySpaceS & "* UPHILL KaPK and KpPK (Peak friction angle for clay layer)." & vbCrLf
        Call Paratie_SetSoilKaKp(MyW, ST, UseWallFRA, UseWallFRA, BetaUphill, 0, 0, FRpkU, FRpkB, KpPkB, KaPkB,
                                     KaPkU, KpPkU, KaPkBAux, KpPkBAux, ActiveFrictionAngleString,
                                     PassiveFrictionAngleString, UseActualEquationsB, WarningSlopeExceedsB,
                                     UseSoilCodeB, FS_RES, FS_DRIVE, MySpaceS, "PK.U", phiCoul)

        tempECHO = tempECHO & PassiveFrictionAngleString & vbCrLf
        tempECHO = tempECHO & ActiveFrictionAngleString & vbCrLf
        tempECHO = tempECHO & MySpaceS & "* DOWNHILL KaCV and KpCV (Critical state friction angle for clay layer)." & vbCrLf
        ' Downhill uses phiCoul_ for the wall angle and BetaDownHill for the slope, with the same
        ' base angles and coefficients as uphill.
        Call Paratie_SetSoilKaKp(MyW, ST, UseWallFRP, UseWallFRP, BetaDownHill, 0, 0, FRcvD, FRcvB, KpCVB, KaCVB, KaCvD, KpCvD,
                                     KaPkBAux, KpPkBAux, ActiveFrictionAngleString, PassiveFrictionAngleString,
                                     UseActualEquationsB, WarningSlopeExceedsB, UseSoilCodeB, FS_RES,
                                     FS_DRIVE, MySpaceS, "CV.D", phiCoul_)


        tempECHO = tempECHO & PassiveFrictionAngleString & vbCrLf
        tempECHO = tempECHO & ActiveFrictionAngleString & vbCrLf
        tempECHO = tempECHO & MySpaceS & "* DOWNHILL KaPK and KpPK (Peak friction angle for clay layer)." & vbCrLf
        Call Paratie_SetSoilKaKp(MyW, ST, UseWallFRP, UseWallFRP, BetaDownHill, 0, 0, FRpkD, FRpkB, KpPkB, KaPkB, KaPkD, KpPkD,
                                     KaPkBAux, KpPkBAux, ActiveFrictionAngleString, PassiveFrictionAngleString,
                                     UseActualEquationsB, WarningSlopeExceedsB, UseSoilCodeB, FS_RES,
                                     FS_DRIVE, MySpaceS, "PK.D", phiCoul_)


        ' WarningSlopeExceedsB now reflects all four calls, since the callee only ever sets it.
        tempECHO = tempECHO & PassiveFrictionAngleString & vbCrLf
        tempECHO = tempECHO & ActiveFrictionAngleString & vbCrLf

    End Sub

End Module
End Namespace
