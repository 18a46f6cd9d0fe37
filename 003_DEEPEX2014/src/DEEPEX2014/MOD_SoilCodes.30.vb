' Resolves the two load factors used for one load type of a soil code case: an adverse factor in
' MyFS and a favorable factor in MyFSfavor. SetSoilCaseLoadFactors only reads the SoilCodeCase it
' is given and writes both results through its ByRef arguments. A base pass picks either the short
' default fields or the per-type extended min/max pairs. Load types above AREMA_GROUP_IA then go
' through further passes in a fixed order, and each later match overwrites what an earlier pass
' wrote. Any stage whose select matches nothing leaves both outputs as they were, so the caller's
' incoming values can survive.
Option Explicit On

Imports System.Math
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic


Namespace DEEPEX2014

Partial Module MOD_SoilCodes


    ''' <summary>
    ''' Threshold for the second stage: only load types strictly greater than this value reach the
    ''' AREMA, BS6349, flood and AS1170 passes, so a type equal to 26 is resolved by the base pass
    ''' alone.
    ''' </summary>
    Public Const AREMA_GROUP_IA As Integer = 26

    ''' <summary>
    ''' Lower bound of the inclusive 42 to 51 band, which the first AS1170 pass remaps to AS1170
    ''' floor and roof factors, or to the default live-load pair when the case has no AS1170
    ''' factors.
    ''' </summary>
    Public Const ASCE7_22_7_EQ As Integer = 42 '13.3.1 ASCE 7-22 Seismic Load Effects and Combinations  combined  -  This combined load is to be evaluated on a Strength basis        (NOTE: the 0.2 factor "Sds" is added together with SFT+SEH+Sev
    ''' <summary>
    ''' Upper bound of the first AS1170 band; 51 itself is inside the band.
    ''' </summary>
    Public Const ASCE7_22_5A_SLS As Integer = 51 '2.4.1 ASCE 7-22 Load Combinations Using Allowable Stress Design.    combined
    ''' <summary>
    ''' Lower bound of the inclusive 54 to 58 band handled by the second AS1170 pass; types 52 and
    ''' 53 fall in neither band and keep whatever earlier stages gave them.
    ''' </summary>
    Public Const ASCE7_22_6B_SLS As Integer = 54 '2.4.2 ASCE 7-22 Load Combinations Using Allowable Stress Design          combined
    ''' <summary>
    ''' Upper bound of the second band; without AS1170 factors every type from 54 to 58 takes the
    ''' water factors instead.
    ''' </summary>
    Public Const ASCE7_22_8_EQ_SLS As Integer = 58 '13.2.1 ASCE 7-22 Seismic Load Effects and Combinations       combined           - This combined load is to be evaluated on a basis other than ASD/ Stregth ()   (NOTE: the 0.7 factor "(0.2)Sds" is added together with SFT+SEH+Sev)


    ''' <summary>
    ''' MyLoadType and S are passed ByRef but never assigned here; only MyFS and MyFSfavor change.
    ''' The two Force flags select the extended AASHTO table or the BS6349 table even when the
    ''' case's own flags are off. Every branch that assigns sets both outputs together, so the
    ''' adverse and favorable values always come from the same stage.
    ''' </summary>
    Public Sub SetSoilCaseLoadFactors(ByRef MyLoadType As Integer, ByRef S As SoilCodeCase, ByRef MyFS As Double, ByRef MyFSfavor As Double, Optional ByVal ForceExtendedAASHTO As Boolean = False, Optional ByVal ForceExtendBS6349 As Boolean = False)

        'Combine Load factors as needed

        If S.UseExtendedAASHTOdefinitions = False And ForceExtendedAASHTO = False Then
            'Default 3 FS system
            Select Case MyLoadType
                ' Default pass: DL, CR, DW, DDRAG, EH, EL, ES, EV, PS and SH share the F_LP pair,
                ' and LL plus the fifteen transient types from BR to WS share the F_LV pair, so
                ' changing either field on the case shifts every type in its group at once.
                Case Is = AASHTO_LOAD_DL
                    MyFS = S.F_LP  '3 term Backwards
                    MyFSfavor = S.F_LPfavor
                Case Is = AASHTO_LOAD_LL
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
                ' The favorable seismic factor is fixed at 0.0 rather than read from the case,
                ' unlike every other type in this pass.
                Case Is = AASHTO_LOAD_EQ
                    MyFS = S.F_EQ
                    MyFSfavor = 0.0
                Case Is = AASHTO_LOAD_CR
                    MyFS = S.F_LP
                    MyFSfavor = S.F_LPfavor
                Case Is = AASHTO_LOAD_DW
                    MyFS = S.F_LP
                    MyFSfavor = S.F_LPfavor
                Case Is = AASHTO_LOAD_DDRAG
                    MyFS = S.F_LP
                    MyFSfavor = S.F_LPfavor
                Case Is = AASHTO_LOAD_EH
                    MyFS = S.F_LP
                    MyFSfavor = S.F_LPfavor
                Case Is = AASHTO_LOAD_EL
                    MyFS = S.F_LP
                    MyFSfavor = S.F_LPfavor
                Case Is = AASHTO_LOAD_ES
                    MyFS = S.F_LP
                    MyFSfavor = S.F_LPfavor
                Case Is = AASHTO_LOAD_EV
                    MyFS = S.F_LP
                    MyFSfavor = S.F_LPfavor
                Case Is = AASHTO_LOAD_PS
                    MyFS = S.F_LP
                    MyFSfavor = S.F_LPfavor
                Case Is = AASHTO_LOAD_SH
                    MyFS = S.F_LP
                    MyFSfavor = S.F_LPfavor
                Case Is = AASHTO_LOAD_BR
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
                Case Is = AASHTO_LOAD_CE
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
                Case Is = AASHTO_LOAD_CT
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
                    ' When the case flags accidental EC7 factors, CT and CV replace the live-load
                    ' pair set just above with the accidental pair; the common stage applies the
                    ' same override to BL.
                    If S.HasAccidentalEC7 = True Then
                        MyFS = S.FS_AccidentalEC7.ValMax
                        MyFSfavor = S.FS_AccidentalEC7.ValMin
                    End If
                Case Is = AASHTO_LOAD_CV
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
                    If S.HasAccidentalEC7 = True Then
                        MyFS = S.FS_AccidentalEC7.ValMax
                        MyFSfavor = S.FS_AccidentalEC7.ValMin
                    End If
                Case Is = AASHTO_LOAD_FR
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
                Case Is = AASHTO_LOAD_IC
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
                Case Is = AASHTO_LOAD_IM
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
                Case Is = AASHTO_LOAD_LS
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
                Case Is = AASHTO_LOAD_PL
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
                Case Is = AASHTO_LOAD_SE
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
                Case Is = AASHTO_LOAD_TG
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
                Case Is = AASHTO_LOAD_TU
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
                Case Is = AASHTO_LOAD_WA
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
                Case Is = AASHTO_LOAD_WL
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
                Case Is = AASHTO_LOAD_WS
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
            End Select
        Else

            'EXTENDED 22 FS system 
            Select Case MyLoadType
                ' Extended pass: each load type reads its own pair, with ValMax as the adverse
                ' factor and ValMin as the favorable one. Here CT and CV get no accidental EC7
                ' override, unlike in the default pass.
                Case Is = AASHTO_LOAD_DL
                    MyFS = S.FS_DeadLoad.ValMax
                    MyFSfavor = S.FS_DeadLoad.ValMin
                Case Is = AASHTO_LOAD_LL
                    MyFS = S.FS_LiveLoad.ValMax
                    MyFSfavor = S.FS_LiveLoad.ValMin
                Case Is = AASHTO_LOAD_EQ
                    MyFS = S.FS_EQ.ValMax
                    MyFSfavor = S.FS_EQ.ValMin
                Case Is = AASHTO_LOAD_CR
                    MyFS = S.FS_CR.ValMax
                    MyFSfavor = S.FS_CR.ValMin
                Case Is = AASHTO_LOAD_DW
                    MyFS = S.FS_DW.ValMax
                    MyFSfavor = S.FS_DW.ValMin
                Case Is = AASHTO_LOAD_DDRAG
                    MyFS = S.FS_DDRAG.ValMax
                    MyFSfavor = S.FS_DDRAG.ValMin
                Case Is = AASHTO_LOAD_EH
                    MyFS = S.FS_EH.ValMax
                    MyFSfavor = S.FS_EH.ValMin
                Case Is = AASHTO_LOAD_EL
                    MyFS = S.FS_EL.ValMax
                    MyFSfavor = S.FS_EL.ValMin
                Case Is = AASHTO_LOAD_ES
                    MyFS = S.FS_ES.ValMax
                    MyFSfavor = S.FS_ES.ValMin
                Case Is = AASHTO_LOAD_EV
                    MyFS = S.FS_EV.ValMax
                    MyFSfavor = S.FS_EV.ValMin
                Case Is = AASHTO_LOAD_PS
                    MyFS = S.FS_PS.ValMax
                    MyFSfavor = S.FS_PS.ValMin
                Case Is = AASHTO_LOAD_SH
                    MyFS = S.FS_SH.ValMax
                    MyFSfavor = S.FS_SH.ValMin
                Case Is = AASHTO_LOAD_BR
                    MyFS = S.FS_BR.ValMax
                    MyFSfavor = S.FS_BR.ValMin
                Case Is = AASHTO_LOAD_CE
                    MyFS = S.FS_CE.ValMax
                    MyFSfavor = S.FS_CE.ValMin
                Case Is = AASHTO_LOAD_CT
                    MyFS = S.FS_CT.ValMax
                    MyFSfavor = S.FS_CT.ValMin
                Case Is = AASHTO_LOAD_CV
                    MyFS = S.FS_CV.ValMax
                    MyFSfavor = S.FS_CV.ValMin
                Case Is = AASHTO_LOAD_FR
                    MyFS = S.FS_FR.ValMax
                    MyFSfavor = S.FS_FR.ValMin
                Case Is = AASHTO_LOAD_IC
                    MyFS = S.FS_IC.ValMax
                    MyFSfavor = S.FS_IC.ValMin
                Case Is = AASHTO_LOAD_IM
                    MyFS = S.FS_IM.ValMax
                    MyFSfavor = S.FS_IM.ValMin
                Case Is = AASHTO_LOAD_LS
                    MyFS = S.FS_LS.ValMax
                    MyFSfavor = S.FS_LS.ValMin
                Case Is = AASHTO_LOAD_PL
                    MyFS = S.FS_PL.ValMax
                    MyFSfavor = S.FS_PL.ValMin
                Case Is = AASHTO_LOAD_SE
                    MyFS = S.FS_SE.ValMax
                    MyFSfavor = S.FS_SE.ValMin
                Case Is = AASHTO_LOAD_TG
                    MyFS = S.FS_TG.ValMax
                    MyFSfavor = S.FS_TG.ValMin
                Case Is = AASHTO_LOAD_TU
                    MyFS = S.FS_TU.ValMax
                    MyFSfavor = S.FS_TU.ValMin
                Case Is = AASHTO_LOAD_WA
                    MyFS = S.FS_WA.ValMax
                    MyFSfavor = S.FS_WA.ValMin
                Case Is = AASHTO_LOAD_WL
                    MyFS = S.FS_WL.ValMax
                    MyFSfavor = S.FS_WL.ValMin
                Case Is = AASHTO_LOAD_WS
                    MyFS = S.FS_WS.ValMax
                    MyFSfavor = S.FS_WS.ValMin
            End Select
        End If
        ' The comparison is strict, so type 26 skips this block; for higher types the passes below
        ' may overwrite the result of the base pass.
        If MyLoadType > AREMA_GROUP_IA Then
            'BS6349 code has 40 FS cases total
            If S.HasExtendedBS_6349_definitions = True Or ForceExtendBS6349 = True Then

                ' BS6349 table: a type not listed here keeps the value the base pass left, or the
                ' caller's input if the base pass also matched nothing.
                Select Case MyLoadType
                    Case Is = AREMA_WT
                        MyFS = S.FS_WT.ValMax
                        MyFSfavor = S.FS_WT.ValMin
                    Case Is = AREMA_WV
                        MyFS = S.FS_WV.ValMax
                        MyFSfavor = S.FS_WV.ValMin
                    Case Is = AREMA_FA_T
                        MyFS = S.FS_FA_T.ValMax
                        MyFSfavor = S.FS_FA_T.ValMin
                    Case Is = AREMA_FA_C
                        MyFS = S.FS_FA_C.ValMax
                        MyFSfavor = S.FS_FA_C.ValMin
                    Case Is = AREMA_FA_L
                        MyFS = S.FS_FA_L.ValMax
                        MyFSfavor = S.FS_FA_L.ValMin
                    Case Is = AREMA_FA_B
                        MyFS = S.FS_FA_B.ValMax
                        MyFSfavor = S.FS_FA_B.ValMin
                    Case Is = AREMA_BT_D
                        MyFS = S.FS_BT_D.ValMax
                        MyFSfavor = S.FS_BT_D.ValMin
                    Case Is = AREMA_MR
                        MyFS = S.FS_MR.ValMax
                        MyFSfavor = S.FS_MR.ValMin
                    Case Is = AREMA_MR_E
                        MyFS = S.FS_MR_E.ValMax
                        MyFSfavor = S.FS_MR_E.ValMin
                    Case Is = AREMA_TH
                        MyFS = S.FS_TH.ValMax
                        MyFSfavor = S.FS_TH.ValMin
                    Case Is = AREMA_SNOW
                        MyFS = S.FS_SNOW.ValMax
                        MyFSfavor = S.FS_SNOW.ValMin
                    Case Is = AREMA_CRANE_LL
                        MyFS = S.FS_CRANE_LL.ValMax
                        MyFSfavor = S.FS_CRANE_LL.ValMin
                    Case Is = AREMA_CRANE_DL
                        MyFS = S.FS_CRANE_DL.ValMax
                        MyFSfavor = S.FS_CRANE_DL.ValMin
                End Select

            Else 'not using BS-6349 extended definitions (or "forcing" the BS6349 load code extended FS definitions)

                'Modify the combined cases to be Live Load Type when needed          
                If S.UseExtendedAASHTOdefinitions = True Then
                    ' Without the BS6349 table, every type above 26 is first reset to the
                    ' live-load pair, so nothing from the base pass survives. The choice between
                    ' the extended pair and F_LV depends only on the case flag, not on
                    ' ForceExtendedAASHTO. For example, AREMA_WT ends with the live-load pair
                    ' here.
                    MyFS = S.FS_LiveLoad.ValMax
                    MyFSfavor = S.FS_LiveLoad.ValMin
                Else
                    'use original default (first 7 LF types only) FS system
                    MyFS = S.F_LV
                    MyFSfavor = S.F_LVfavor
                End If
                Select Case MyLoadType
                    ' The snow and crane pairs match those in the BS6349 branch, so these three
                    ' types get the same factors whichever branch runs.
                    Case Is = AREMA_SNOW
                        MyFS = S.FS_SNOW.ValMax
                        MyFSfavor = S.FS_SNOW.ValMin
                    Case Is = AREMA_CRANE_LL
                        MyFS = S.FS_CRANE_LL.ValMax
                        MyFSfavor = S.FS_CRANE_LL.ValMin
                    Case Is = AREMA_CRANE_DL
                        MyFS = S.FS_CRANE_DL.ValMax
                        MyFSfavor = S.FS_CRANE_DL.ValMin
                    ' Without a flood factor on the case, the flood types keep the live-load pair
                    ' assigned just above.
                    Case Is = ASCE7_22_5B_F_COASTAL
                        If S.HasFloodFactor Then
                            MyFS = S.FS_FLOOD_COASTAL.ValMax
                            MyFSfavor = S.FS_FLOOD_COASTAL.ValMin
                        End If
                    Case Is = ASCE7_22_5B_F_NONCOASTAL
                        If S.HasFloodFactor Then
                            MyFS = S.FS_FLOOD_NONCOASTAL.ValMax
                            MyFSfavor = S.FS_FLOOD_NONCOASTAL.ValMin
                        End If
                End Select
            End If

            'load codes common to all FS load code definitions
            Select Case MyLoadType
                ' Common pass, reached with or without the BS6349 table. Because the flood cases
                ' are repeated here, flood types also get their flood pair when the BS6349 table
                ' is in use. BL is replaced by the accidental EC7 pair when the case flags it.
                Case Is = AREMA_ICA
                    MyFS = S.FS_ICA.ValMax
                    MyFSfavor = S.FS_ICA.ValMin
                Case Is = AREMA_BL
                    MyFS = S.FS_BL.ValMax
                    MyFSfavor = S.FS_BL.ValMin
                    If S.HasAccidentalEC7 = True Then
                        MyFS = S.FS_AccidentalEC7.ValMax
                        MyFSfavor = S.FS_AccidentalEC7.ValMin
                    End If
                Case Is = ASCE7_22_5B_F_COASTAL
                    If S.HasFloodFactor Then
                        MyFS = S.FS_FLOOD_COASTAL.ValMax
                        MyFSfavor = S.FS_FLOOD_COASTAL.ValMin
                    End If
                Case Is = ASCE7_22_5B_F_NONCOASTAL
                    If S.HasFloodFactor Then
                        MyFS = S.FS_FLOOD_NONCOASTAL.ValMax
                        MyFSfavor = S.FS_FLOOD_NONCOASTAL.ValMin
                    End If
            End Select
            ' First AS1170 band, applied after the common pass, so for types in 42 to 51 it
            ' overrides every earlier stage whenever it assigns.
            If MyLoadType >= ASCE7_22_7_EQ And MyLoadType <= ASCE7_22_5A_SLS Then

                ' With AS1170 factors, a band type not listed in this select keeps what the
                ' earlier stages assigned.
                If S.HasAS1170Factors = True Then
                    Select Case MyLoadType
                        Case Is = AS1170_LOAD_C_Fp_Pres1
                            MyFS = S.FS_AS1170_FLOORS_DISTRIBUTED.ValMax
                            MyFSfavor = S.FS_AS1170_FLOORS_DISTRIBUTED.ValMin
                        Case Is = AS1170_LOAD_C_Fp_Pres2
                            MyFS = S.FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER.ValMax
                            MyFSfavor = S.FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER.ValMin
                        Case Is = AS1170_LOAD_C_Fp_Suc1
                            MyFS = S.FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT.ValMax
                            MyFSfavor = S.FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT.ValMin
                        Case Is = AS1170_LOAD_C_Fp_Suc
                            MyFS = S.FS_AS1170_ROOFS_DISTRIBUTED_OTHER.ValMax
                            MyFSfavor = S.FS_AS1170_ROOFS_DISTRIBUTED_OTHER.ValMin
                        Case Is = AS1170_LOAD_Q_Fp_Pres1
                            MyFS = S.FS_AS1170_FLOORS_CONCENTRATED.ValMax
                            MyFSfavor = S.FS_AS1170_FLOORS_CONCENTRATED.ValMin
                        Case Is = AS1170_LOAD_Q_Fp_Pres2
                            MyFS = S.FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC.ValMax
                            MyFSfavor = S.FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC.ValMin
                        Case Is = AS1170_LOAD_Q_Fp_Suc
                            MyFS = S.FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT.ValMax
                            MyFSfavor = S.FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT.ValMin
                        Case Is = AS1170_LOAD_Q_Fp_Suc_RfB
                            MyFS = S.FS_AS1170_ROOFS_CONCENTRATED_OTHER.ValMax
                            MyFSfavor = S.FS_AS1170_ROOFS_CONCENTRATED_OTHER.ValMin
                        Case Is = AS1170_LOAD_Q_Fp_Batal
                            MyFS = S.FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES.ValMax
                            MyFSfavor = S.FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES.ValMin
                        Case Is = AS1170_LOAD_Ff_Tarr
                            MyFS = S.FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT.ValMax
                            MyFSfavor = S.FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT.ValMin
                    End Select
                Else
                    ' The fallback uses the default F_LV pair even when the extended AASHTO table
                    ' is active. For example, type 45 on a case without AS1170 factors ends with
                    ' MyFS = S.F_LV and MyFSfavor = S.F_LVfavor.
                    MyFSfavor = S.F_LVfavor
                    MyFS = S.F_LV
                End If
            End If
            ' Second AS1170 band, 54 to 58 inclusive. It is the last pass to write for these
            ' types, and it cannot overlap the first band.
            If MyLoadType >= ASCE7_22_6B_SLS And MyLoadType <= ASCE7_22_8_EQ_SLS Then

                If S.HasAS1170Factors = True Then
                    Select Case MyLoadType
                        Case Is = AS1170_LOAD_Flp_WellDefined
                            MyFS = S.FS_AS1170_Flp_WellDefined.ValMax
                            MyFSfavor = S.FS_AS1170_Flp_WellDefined.ValMin
                        Case Is = AS1170_LOAD_Flp_NotWellDefined
                            MyFS = S.FS_AS1170_Flp_NotWellDefined.ValMax
                            MyFSfavor = S.FS_AS1170_Flp_NotWellDefined.ValMin
                        Case Is = AS1170_LOAD_FPND
                            MyFS = S.FS_AS1170_FPND.ValMax
                            MyFSfavor = S.FS_AS1170_FPND.ValMin
                        Case Is = AS1170_LOAD_FeU ' Earthquake - Ultomate Case
                            MyFS = S.FS_AS1170_FeU.ValMax
                            MyFSfavor = S.FS_AS1170_FeU.ValMin
                        Case Is = AS1170_LOAD_Fe
                            MyFS = S.FS_AS1170_Fe.ValMax
                            MyFSfavor = S.FS_AS1170_Fe.ValMin
                    End Select
                Else
                    ' Without AS1170 factors, the band takes the water fields: F_WaterRES becomes
                    ' the adverse factor and F_WaterDR the favorable one, so type 58 ends with
                    ' MyFS = S.F_WaterRES.
                    MyFSfavor = S.F_WaterDR
                    MyFS = S.F_WaterRES
                End If
            End If

        End If



    End Sub
 
End Module
End Namespace
