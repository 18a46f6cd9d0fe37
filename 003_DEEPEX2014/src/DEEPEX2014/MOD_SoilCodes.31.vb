' Turns an integer load-type code into a report label and a pair of load factors read from a
' SoilCodeCase, and can also write such a pair back into the case. SetSoilCaseLoadFactors is the
' reader: it fills HeaderRowDescribe, MyFS (matched to each ValMax) and MyFSfavor (matched to each
' ValMin) through a chain of blocks that run one after another, so a later block overwrites what
' an earlier one set for the same type. Which fields it reads depends on the flags
' UseExtendedAASHTOdefinitions, HasExtendedBS_6349_definitions, HasFloodFactor and
' HasAS1170Factors. SetValuesToSoilCaseLoadFactors is the writer: it ignores those flags and
' always stores into the FS_ field for the type, so it only mirrors the reader where the reader
' took its pair from an FS_ field.
Namespace DEEPEX2014
Partial Module MOD_SoilCodes


    ''' <summary>
    ''' Returns through its ByRef arguments the label and the adverse/favourable factor pair for
    ''' load type MyLoadType. The work runs in stages: a 0 to 26 table picked by the AASHTO flag,
    ''' then a block for types above AREMA_GROUP_IA, then fixed handling of 40 and 41, then two
    ''' range blocks bounded by the ASCE7_22_ constants. Because the stages run in that order with
    ''' no early exit, the last stage that matches a type decides its values. If no stage matches,
    ''' MyFS and MyFSfavor keep the values the caller passed in.
    ''' </summary>
    Public Sub SetSoilCaseLoadFactors(ByRef MyLoadType As Integer, ByRef S As SoilCodeCase,
                                      ByRef MyFS As Double, ByRef MyFSfavor As Double, ByRef HeaderRowDescribe As String)
        ' A type that no stage labels still comes back with a single space, so the caller never
        ' sees its own previous label text left in place.
        HeaderRowDescribe = " "
        ' Simple mode has only a few scalar pairs on the case. Every type from 0 to 26 reuses the
        ' F_LP pair, the F_LV pair or F_EQ instead of having a pair of its own.
        If Not S.UseExtendedAASHTOdefinitions Then

            ' In this table, types 0 and 3 to 11 use the F_LP pair, types 1 and 12 to 26 use the
            ' F_LV pair, and type 2 uses F_EQ. A type outside 0 to 26 matches nothing here and
            ' falls through to the later stages.
            Select Case MyLoadType
                Case 0
                    HeaderRowDescribe = "Dead Load"                               ' 0
                    ' Example: type 0 with the extended flag off gives the label "Dead Load", MyFS
                    ' = S.F_LP and MyFSfavor = S.F_LPfavor, unless a later stage also matches 0.
                    MyFS = S.F_LP : MyFSfavor = S.F_LPfavor

                Case 1
                    HeaderRowDescribe = "Live Load"                               ' 1
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor

                Case 2
                    HeaderRowDescribe = "Seismic"                                 ' 2
                    ' Seismic has no favourable scalar on the case, so the favourable factor is
                    ' forced to 0. Any caller that multiplies by MyFSfavor therefore drops seismic
                    ' entirely when it is favourable.
                    MyFS = S.F_EQ : MyFSfavor = 0

                Case 3
                    HeaderRowDescribe = "Creep CR"                                ' 3
                    ' Types 3 to 11 share the pair used for type 0, so changing F_LP or F_LPfavor
                    ' changes all ten of these types together.
                    MyFS = S.F_LP : MyFSfavor = S.F_LPfavor

                Case 4
                    HeaderRowDescribe = "DW (wearing surf)"                       ' 4
                    MyFS = S.F_LP : MyFSfavor = S.F_LPfavor

                Case 5
                    HeaderRowDescribe = "DDRAG"                                   ' 5
                    MyFS = S.F_LP : MyFSfavor = S.F_LPfavor

                Case 6
                    HeaderRowDescribe = "EH (earth)"                              ' 6
                    MyFS = S.F_LP : MyFSfavor = S.F_LPfavor

                Case 7
                    HeaderRowDescribe = "EL locked-in F"                          ' 7
                    MyFS = S.F_LP : MyFSfavor = S.F_LPfavor

                Case 8
                    HeaderRowDescribe = "ES (earth sur)"                          ' 8
                    MyFS = S.F_LP : MyFSfavor = S.F_LPfavor

                Case 9
                    HeaderRowDescribe = "EV Earth Vert"                           ' 9
                    MyFS = S.F_LP : MyFSfavor = S.F_LPfavor

                Case 10
                    HeaderRowDescribe = "PS (post secondary)"                     ' 10
                    MyFS = S.F_LP : MyFSfavor = S.F_LPfavor

                Case 11
                    HeaderRowDescribe = "SH (shrinkage)"                          ' 11
                    MyFS = S.F_LP : MyFSfavor = S.F_LPfavor

                Case 12
                    HeaderRowDescribe = "BR (braking)"                            ' 12
                    ' Types 12 to 26 share the pair used for type 1. Editing F_LV or F_LVfavor
                    ' affects all of them, and also the later fallbacks that read the same pair.
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor

                Case 13
                    HeaderRowDescribe = "CE (veh. centrifugal)"                   ' 13
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor

                Case 14
                    HeaderRowDescribe = "CT (veh. collision)"                     ' 14
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor

                Case 15
                    HeaderRowDescribe = "CV (vessel collision)"                   ' 15
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor

                Case 16
                    HeaderRowDescribe = "FR (Friction load)"                      ' 16
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor

                Case 17
                    HeaderRowDescribe = "IC (Ice Load)"                           ' 17
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor

                Case 18
                    HeaderRowDescribe = "IM (veh. dynamic)"                       ' 18
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor

                Case 19
                    HeaderRowDescribe = "LS (live surch)"                         ' 19
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor

                Case 20
                    HeaderRowDescribe = "PL (pedestrian)"                         ' 20
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor

                Case 21
                    HeaderRowDescribe = "SE (F by settlement)"                    ' 21
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor

                Case 22
                    HeaderRowDescribe = "TG (F temp grad)"                        ' 22
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor

                Case 23
                    HeaderRowDescribe = "TU (F uniform temp.)"                    ' 23
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor

                Case 24
                    HeaderRowDescribe = "WA (Water-Stream load)"                  ' 24
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor

                Case 25
                    HeaderRowDescribe = "WL (Wind on live)"                       ' 25
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor

                Case 26
                    HeaderRowDescribe = "WL (Wind on structure)"                  ' 26
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor

            End Select
        Else

            ' In extended mode each type from 0 to 26 has its own FS_ pair. ValMax goes to MyFS
            ' and ValMin goes to MyFSfavor. These are the same fields that
            ' SetValuesToSoilCaseLoadFactors writes, so a read followed by a write returns the
            ' same values here.
            Select Case MyLoadType

                Case 0
                    HeaderRowDescribe = "DD Dead Load"                            ' 0
                    MyFS = S.FS_DeadLoad.ValMax : MyFSfavor = S.FS_DeadLoad.ValMin

                Case 1
                    HeaderRowDescribe = "LL Live Load"                            ' 1
                    MyFS = S.FS_LiveLoad.ValMax : MyFSfavor = S.FS_LiveLoad.ValMin

                Case 2
                    HeaderRowDescribe = "EQ"                                      ' 2
                    ' Unlike simple mode, seismic here takes a real favourable factor from
                    ' FS_EQ.ValMin instead of 0.
                    MyFS = S.FS_EQ.ValMax : MyFSfavor = S.FS_EQ.ValMin

                Case 3
                    HeaderRowDescribe = "CR Creep"                                ' 3
                    MyFS = S.FS_CR.ValMax : MyFSfavor = S.FS_CR.ValMin

                Case 4
                    HeaderRowDescribe = "DW (wearing surf)"                       ' 4
                    MyFS = S.FS_DW.ValMax : MyFSfavor = S.FS_DW.ValMin

                Case 5
                    HeaderRowDescribe = "DDRAG"                                   ' 5
                    MyFS = S.FS_DDRAG.ValMax : MyFSfavor = S.FS_DDRAG.ValMin

                Case 6
                    HeaderRowDescribe = "EH (earth)"                              ' 6
                    MyFS = S.FS_EH.ValMax : MyFSfavor = S.FS_EH.ValMin

                Case 7
                    HeaderRowDescribe = "EL locked-in F"                          ' 7
                    MyFS = S.FS_EL.ValMax : MyFSfavor = S.FS_EL.ValMin

                Case 8
                    HeaderRowDescribe = "ES (earth sur)"                          ' 8
                    MyFS = S.FS_ES.ValMax : MyFSfavor = S.FS_ES.ValMin

                Case 9
                    HeaderRowDescribe = "EV Earth Vert"                           ' 9
                    MyFS = S.FS_EV.ValMax : MyFSfavor = S.FS_EV.ValMin

                Case 10
                    HeaderRowDescribe = "PS (post secondary)"                     ' 10
                    MyFS = S.FS_PS.ValMax : MyFSfavor = S.FS_PS.ValMin

                Case 11
                    HeaderRowDescribe = "SH (shrinkage)"                          ' 11
                    MyFS = S.FS_SH.ValMax : MyFSfavor = S.FS_SH.ValMin

                Case 12
                    HeaderRowDescribe = "BR (braking)"                            ' 12
                    MyFS = S.FS_BR.ValMax : MyFSfavor = S.FS_BR.ValMin

                Case 13
                    HeaderRowDescribe = "CE (veh. centrifugal)"                   ' 13
                    MyFS = S.FS_CE.ValMax : MyFSfavor = S.FS_CE.ValMin

                Case 14
                    HeaderRowDescribe = "CT (veh. collision)"                     ' 14
                    MyFS = S.FS_CT.ValMax : MyFSfavor = S.FS_CT.ValMin

                Case 15
                    HeaderRowDescribe = "CV (vessel collision)"                   ' 15
                    MyFS = S.FS_CV.ValMax : MyFSfavor = S.FS_CV.ValMin

                Case 16
                    HeaderRowDescribe = "FR (Friction load)"                      ' 16
                    MyFS = S.FS_FR.ValMax : MyFSfavor = S.FS_FR.ValMin

                Case 17
                    HeaderRowDescribe = "IC (Ice Load)"                           ' 17
                    MyFS = S.FS_IC.ValMax : MyFSfavor = S.FS_IC.ValMin

                Case 18
                    HeaderRowDescribe = "IM (veh. dynamic)"                       ' 18
                    MyFS = S.FS_IM.ValMax : MyFSfavor = S.FS_IM.ValMin

                Case 19
                    HeaderRowDescribe = "LS (live surch)"                         ' 19
                    MyFS = S.FS_LS.ValMax : MyFSfavor = S.FS_LS.ValMin

                Case 20
                    HeaderRowDescribe = "PL (pedestrian)"                         ' 20
                    MyFS = S.FS_PL.ValMax : MyFSfavor = S.FS_PL.ValMin

                Case 21
                    HeaderRowDescribe = "SE (F by settlement)"                    ' 21
                    MyFS = S.FS_SE.ValMax : MyFSfavor = S.FS_SE.ValMin

                Case 22
                    HeaderRowDescribe = "TG (F temp grad)"                        ' 22
                    MyFS = S.FS_TG.ValMax : MyFSfavor = S.FS_TG.ValMin

                Case 23
                    HeaderRowDescribe = "TU (F uniform temp.)"                    ' 23
                    MyFS = S.FS_TU.ValMax : MyFSfavor = S.FS_TU.ValMin

                Case 24
                    HeaderRowDescribe = "WA (Water-Stream load)"                  ' 24
                    MyFS = S.FS_WA.ValMax : MyFSfavor = S.FS_WA.ValMin

                Case 25
                    HeaderRowDescribe = "WL (Wind on live)"                       ' 25
                    ' Types 25 and 26 both carry a label starting with "WL". Only the source field
                    ' tells them apart: FS_WL for 25 and FS_WS for 26. The writer keeps the same
                    ' mapping.
                    MyFS = S.FS_WL.ValMax : MyFSfavor = S.FS_WL.ValMin

                Case 26
                    HeaderRowDescribe = "WL (Wind on structure)"                  ' 26
                    MyFS = S.FS_WS.ValMax : MyFSfavor = S.FS_WS.ValMin

            End Select
        End If

        ' Runs after the 0 to 26 table for every type greater than AREMA_GROUP_IA, whichever
        ' AASHTO mode is active. Anything it sets overrides the table above for those types.
        If (MyLoadType > AREMA_GROUP_IA) Then
            ' With the BS 6349 flag set, types 27 to 39 each read their own FS_ pair. Any other
            ' type above the threshold, 52 and 53 included, is left untouched by this branch.
            If (S.HasExtendedBS_6349_definitions) Then
                Select Case MyLoadType
                    Case 27
                        HeaderRowDescribe = "WT Tidal Lag"                      ' 27
                        MyFS = S.FS_WT.ValMax : MyFSfavor = S.FS_WT.ValMin
                    Case 28
                        HeaderRowDescribe = "WV Wave"                           ' 28
                        MyFS = S.FS_WV.ValMax : MyFSfavor = S.FS_WV.ValMin
                    Case 29
                        HeaderRowDescribe = "FA_T Apron Traffic"                ' 29
                        MyFS = S.FS_FA_T.ValMax : MyFSfavor = S.FS_FA_T.ValMin
                    Case 30
                        HeaderRowDescribe = "FA_C Apron Cargo"                  ' 30
                        MyFS = S.FS_FA_C.ValMax : MyFSfavor = S.FS_FA_C.ValMin
                    Case 31
                        HeaderRowDescribe = "FA_L Apron Liquid Prod."           ' 31
                        MyFS = S.FS_FA_L.ValMax : MyFSfavor = S.FS_FA_L.ValMin
                    Case 32
                        HeaderRowDescribe = "FA_B Berthing Ch."                 ' 32
                        MyFS = S.FS_FA_B.ValMax : MyFSfavor = S.FS_FA_B.ValMin
                    Case 33
                        HeaderRowDescribe = "BT_D Berthing Des."                ' 33
                        MyFS = S.FS_BT_D.ValMax : MyFSfavor = S.FS_BT_D.ValMin
                    Case 34
                        HeaderRowDescribe = "MR Mooring Normal&Extreme"         ' 34
                        MyFS = S.FS_MR.ValMax : MyFSfavor = S.FS_MR.ValMin
                    Case 35
                        HeaderRowDescribe = "MR_E Mooring Extreme (Rated on Vessel Cap)"  ' 35
                        MyFS = S.FS_MR_E.ValMax : MyFSfavor = S.FS_MR_E.ValMin
                    Case 36
                        HeaderRowDescribe = "TH Thermal"                        ' 36
                        MyFS = S.FS_TH.ValMax : MyFSfavor = S.FS_TH.ValMin
                    Case 37
                        HeaderRowDescribe = "Snow"                             ' 37
                        MyFS = S.FS_SNOW.ValMax : MyFSfavor = S.FS_SNOW.ValMin
                    Case 38
                        HeaderRowDescribe = "CR.LL Crane Live"                  ' 38
                        MyFS = S.FS_CRANE_LL.ValMax : MyFSfavor = S.FS_CRANE_LL.ValMin
                    Case 39
                        HeaderRowDescribe = "CR.DL Crane Dead"                  ' 39
                        MyFS = S.FS_CRANE_DL.ValMax : MyFSfavor = S.FS_CRANE_DL.ValMin
                End Select
            Else
                ' these were part of asshto or iternational LRFD  and thus the vehicle live load factors apply 
                Dim LLstr As String = " (LL)"

                ' The live-load pair is assigned before any Select. Every type above
                ' AREMA_GROUP_IA in this branch therefore starts with live-load factors, even 40
                ' to 58, and keeps them unless a later case or stage replaces them. Example: for
                ' type 30 above the threshold, with both flags off, MyFS = F_LV, MyFSfavor =
                ' F_LVfavor and the label is "Apron Cargo (LL)".
                If S.UseExtendedAASHTOdefinitions Then
                    MyFS = S.FS_LiveLoad.ValMax : MyFSfavor = S.FS_LiveLoad.ValMin
                Else
                    MyFS = S.F_LV : MyFSfavor = S.F_LVfavor
                End If

                ' This Select sets only labels for 27 to 36; the factors stay at the live-load
                ' pair chosen just above. The " (LL)" suffix marks in the report that the
                ' live-load pair was used.
                Select Case MyLoadType
                    Case 27
                        HeaderRowDescribe = "Tidal Lag" & LLstr ' 27
                    Case 28
                        HeaderRowDescribe = "Wave" & LLstr ' 28
                    Case 29
                        HeaderRowDescribe = "Apron Traffic" & LLstr ' 29
                    Case 30
                        HeaderRowDescribe = "Apron Cargo" & LLstr ' 30
                    Case 31
                        HeaderRowDescribe = "Apron Liquid Prod." & LLstr ' 31
                    Case 32
                        HeaderRowDescribe = "Berthing Ch." & LLstr ' 32
                    Case 33
                        HeaderRowDescribe = "Berthing Des." & LLstr ' 33
                    Case 34
                        HeaderRowDescribe = "Mooring Normal&Extreme" & LLstr ' 34
                    Case 35
                        HeaderRowDescribe = "Mooring Extreme (Rated Vessel Cap)" & LLstr ' 35
                    Case 36
                        HeaderRowDescribe = "TH Thermal" & LLstr ' 36
                    Case 37
                    ' The empty cases 37 to 39 leave the label alone here; the next Select gives
                    ' them a label and their own FS_ pair.
                    Case 38
                    Case 39
                End Select

                ' The second Select replaces the live-load fallback with dedicated pairs for 37 to
                ' 39, which are read the same way as in the BS 6349 branch. It also handles the
                ' flood types 52 and 53, which exist only in this branch.
                Select Case MyLoadType
                    Case 37
                        HeaderRowDescribe = "Snow"                             ' 37
                        MyFS = S.FS_SNOW.ValMax : MyFSfavor = S.FS_SNOW.ValMin
                    Case 38
                        HeaderRowDescribe = "CR.LL Crane Live"                  ' 38
                        MyFS = S.FS_CRANE_LL.ValMax : MyFSfavor = S.FS_CRANE_LL.ValMin
                    Case 39
                        MyFS = S.FS_CRANE_DL.ValMax : MyFSfavor = S.FS_CRANE_DL.ValMin
                        ' Unlike cases 37 and 38, the factors are set before the label here. Both
                        ' are plain assignments, so the order changes nothing.
                        HeaderRowDescribe = "CR.DL Crane Dead"                  ' 39
                    Case 52
                        ' The label is set even when the flood factor is missing. In that case the
                        ' result pairs a flood label with the live-load factors from above.
                        HeaderRowDescribe = "FLC Flood coastal"
                        ' 52
                        If S.HasFloodFactor Then
                            ' Example: type 52 with HasFloodFactor true reads
                            ' FS_FLOOD_COASTAL.ValMax into MyFS and its ValMin into MyFSfavor.
                            ' With the flag false, MyFS stays F_LV or FS_LiveLoad.ValMax,
                            ' depending on the AASHTO flag.
                            MyFS = S.FS_FLOOD_COASTAL.ValMax : MyFSfavor = S.FS_FLOOD_COASTAL.ValMin
                        End If
                    Case 53
                        HeaderRowDescribe = "FLNC Flood noncoastal"
                        ' 53
                        If S.HasFloodFactor Then
                            MyFS = S.FS_FLOOD_NONCOASTAL.ValMax : MyFSfavor = S.FS_FLOOD_NONCOASTAL.ValMin
                        End If

                End Select
            End If
        End If

        ' This stage has no flag or threshold test. Types 40 and 41 therefore always end with
        ' FS_ICA or FS_BL, replacing any live-load fallback the threshold stage gave them, unless
        ' a range stage below also matches them.
        Select Case MyLoadType
            Case 40
                HeaderRowDescribe = "ICE Secretion load"
                ' 40
                MyFS = S.FS_ICA.ValMax : MyFSfavor = S.FS_ICA.ValMin
            Case 41
                HeaderRowDescribe = "Blast Load"
                ' 41
                MyFS = S.FS_BL.ValMax : MyFSfavor = S.FS_BL.ValMin
        End Select


        ' For the whole range between ASCE7_22_7_EQ and ASCE7_22_5A_SLS, the label comes from
        ' LoadType.LoadType_Describe, replacing any label set earlier. The factor cases inside
        ' cover 42 to 51; a type in the range without a case keeps its earlier factors when AS1170
        ' factors are present.
        If (MyLoadType >= ASCE7_22_7_EQ And MyLoadType <= ASCE7_22_5A_SLS) Then
            HeaderRowDescribe = LoadType.LoadType_Describe(MyLoadType)
            If (S.HasAS1170Factors = True) Then
                Select Case MyLoadType
                    Case 42
                        MyFS = S.FS_AS1170_FLOORS_DISTRIBUTED.ValMax : MyFSfavor = S.FS_AS1170_FLOORS_DISTRIBUTED.ValMin
                    Case 43
                        MyFS = S.FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER.ValMax : MyFSfavor = S.FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER.ValMin
                    Case 44
                        MyFS = S.FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT.ValMax : MyFSfavor = S.FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT.ValMin
                    Case 45
                        MyFS = S.FS_AS1170_ROOFS_DISTRIBUTED_OTHER.ValMax : MyFSfavor = S.FS_AS1170_ROOFS_DISTRIBUTED_OTHER.ValMin
                    Case 46
                        MyFS = S.FS_AS1170_FLOORS_CONCENTRATED.ValMax : MyFSfavor = S.FS_AS1170_FLOORS_CONCENTRATED.ValMin
                    Case 47
                        MyFS = S.FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC.ValMax : MyFSfavor = S.FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC.ValMin
                    Case 48
                        MyFS = S.FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT.ValMax : MyFSfavor = S.FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT.ValMin
                    Case 49
                        MyFS = S.FS_AS1170_ROOFS_CONCENTRATED_OTHER.ValMax : MyFSfavor = S.FS_AS1170_ROOFS_CONCENTRATED_OTHER.ValMin
                    Case 50
                        MyFS = S.FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES.ValMax : MyFSfavor = S.FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES.ValMin
                    Case 51
                        MyFS = S.FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT.ValMax : MyFSfavor = S.FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT.ValMin
                End Select
            Else
                ' Without AS1170 factors, every type in the range falls back to the simple
                ' live-load scalars, even when extended AASHTO mode is on. This overwrites
                ' whatever earlier stages set.
                MyFSfavor = S.F_LVfavor : MyFS = S.F_LV
            End If
        End If

        ' This second range stage sets factors but no label. Types 54 to 58 keep the label from
        ' earlier stages, which is the single space unless some earlier stage matched them.
        If (MyLoadType >= ASCE7_22_6B_SLS And MyLoadType <= ASCE7_22_8_EQ_SLS) Then
            If (S.HasAS1170Factors = True) Then
                Select Case MyLoadType
                    Case 54
                        ' Types 54 to 58 read their own AS1170 pairs, following the same
                        ' ValMax-to-MyFS and ValMin-to-MyFSfavor rule as everywhere else.
                        MyFS = S.FS_AS1170_Flp_WellDefined.ValMax : MyFSfavor = S.FS_AS1170_Flp_WellDefined.ValMin
                    Case 55
                        MyFS = S.FS_AS1170_Flp_NotWellDefined.ValMax : MyFSfavor = S.FS_AS1170_Flp_NotWellDefined.ValMin
                    Case 56
                        MyFS = S.FS_AS1170_FPND.ValMax : MyFSfavor = S.FS_AS1170_FPND.ValMin
                    Case 57
                        MyFS = S.FS_AS1170_FeU.ValMax : MyFSfavor = S.FS_AS1170_FeU.ValMin
                    Case 58
                        MyFS = S.FS_AS1170_Fe.ValMax : MyFSfavor = S.FS_AS1170_Fe.ValMin
                End Select
            Else
                ' The fallback here uses the water scalars instead of the live-load pair:
                ' F_WaterRES becomes the adverse factor and F_WaterDR the favourable one, for
                ' every type in this range.
                MyFSfavor = S.F_WaterDR : MyFS = S.F_WaterRES
            End If
        End If

    End Sub


    ''' <summary>
    ''' Stores an adverse/favourable pair for one load type into the case: MyFS goes to ValMax and
    ''' MyFSfavor to ValMin of the FS_ field that belongs to the type. No label is produced and no
    ''' flag is consulted. S is ByRef, so the writes reach the caller's variable even if
    ''' SoilCodeCase is a value type.
    ''' </summary>
    Public Sub SetValuesToSoilCaseLoadFactors(ByRef MyLoadType As Integer,
                                              ByRef S As SoilCodeCase,
                                              ByRef MyFS As Double,
                                              ByRef MyFSfavor As Double)

        ' Covers types 0 to 58 one-to-one with FS_ fields; any other value writes nothing and
        ' gives no error. The scalar fields F_LP, F_LV, F_EQ and the water scalars are never
        ' written here. A pair the reader took from them in simple mode is therefore stored into
        ' the FS_ field, not back into its source.
        Select Case MyLoadType

            Case 0
                ' Example: type 0 with MyFS = 1.25 and MyFSfavor = 0.9 sets FS_DeadLoad.ValMax to
                ' 1.25 and FS_DeadLoad.ValMin to 0.9. The reader returns exactly these values for
                ' type 0 only in extended AASHTO mode.
                S.FS_DeadLoad.ValMax = MyFS : S.FS_DeadLoad.ValMin = MyFSfavor
                ' 0

            Case 1
                S.FS_LiveLoad.ValMax = MyFS : S.FS_LiveLoad.ValMin = MyFSfavor
                ' 1

            Case 2
                ' Stores a real favourable seismic factor. The reader only returns it in extended
                ' mode; simple mode still reports 0.
                S.FS_EQ.ValMax = MyFS : S.FS_EQ.ValMin = MyFSfavor
                ' 2

            Case 3
                S.FS_CR.ValMax = MyFS : S.FS_CR.ValMin = MyFSfavor
                ' 3

            Case 4
                S.FS_DW.ValMax = MyFS : S.FS_DW.ValMin = MyFSfavor
                ' 4

            Case 5
                S.FS_DDRAG.ValMax = MyFS : S.FS_DDRAG.ValMin = MyFSfavor
                ' 5

            Case 6
                S.FS_EH.ValMax = MyFS : S.FS_EH.ValMin = MyFSfavor
                ' 6

            Case 7
                S.FS_EL.ValMax = MyFS : S.FS_EL.ValMin = MyFSfavor
                ' 7

            Case 8
                S.FS_ES.ValMax = MyFS : S.FS_ES.ValMin = MyFSfavor
                ' 8

            Case 9
                S.FS_EV.ValMax = MyFS : S.FS_EV.ValMin = MyFSfavor
                ' 9

            Case 10
                S.FS_PS.ValMax = MyFS : S.FS_PS.ValMin = MyFSfavor
                ' 10

            Case 11
                S.FS_SH.ValMax = MyFS : S.FS_SH.ValMin = MyFSfavor
                ' 11

            Case 12
                S.FS_BR.ValMax = MyFS : S.FS_BR.ValMin = MyFSfavor
                ' 12

            Case 13
                S.FS_CE.ValMax = MyFS : S.FS_CE.ValMin = MyFSfavor
                ' 13

            Case 14
                S.FS_CT.ValMax = MyFS : S.FS_CT.ValMin = MyFSfavor
                ' 14

            Case 15
                S.FS_CV.ValMax = MyFS : S.FS_CV.ValMin = MyFSfavor
                ' 15

            Case 16
                S.FS_FR.ValMax = MyFS : S.FS_FR.ValMin = MyFSfavor
                ' 16

            Case 17
                S.FS_IC.ValMax = MyFS : S.FS_IC.ValMin = MyFSfavor
                ' 17

            Case 18
                S.FS_IM.ValMax = MyFS : S.FS_IM.ValMin = MyFSfavor
                ' 18

            Case 19
                S.FS_LS.ValMax = MyFS : S.FS_LS.ValMin = MyFSfavor
                ' 19

            Case 20
                S.FS_PL.ValMax = MyFS : S.FS_PL.ValMin = MyFSfavor
                ' 20

            Case 21
                S.FS_SE.ValMax = MyFS : S.FS_SE.ValMin = MyFSfavor
                ' 21

            Case 22
                S.FS_TG.ValMax = MyFS : S.FS_TG.ValMin = MyFSfavor
                ' 22

            Case 23
                S.FS_TU.ValMax = MyFS : S.FS_TU.ValMin = MyFSfavor
                ' 23

            Case 24
                S.FS_WA.ValMax = MyFS : S.FS_WA.ValMin = MyFSfavor
                ' 24

            Case 25
                S.FS_WL.ValMax = MyFS : S.FS_WL.ValMin = MyFSfavor
                ' 25

            Case 26
                ' Type 26 is stored in FS_WS, matching the reader's extended mapping for 26,
                ' although its label begins with "WL".
                S.FS_WS.ValMax = MyFS : S.FS_WS.ValMin = MyFSfavor
                ' 26

            Case 27
                ' 27
                S.FS_WT.ValMax = MyFS : S.FS_WT.ValMin = MyFSfavor

            ' Types 27 to 36 are written to their own FS_ fields. The reader uses these fields
            ' only when HasExtendedBS_6349_definitions is set; otherwise it returns the live-load
            ' pair for them, so values written here stay unused in that case.
            Case 28
                ' 28
                S.FS_WV.ValMax = MyFS : S.FS_WV.ValMin = MyFSfavor

            Case 29
                ' 29
                S.FS_FA_T.ValMax = MyFS : S.FS_FA_T.ValMin = MyFSfavor

            Case 30
                ' 30
                S.FS_FA_C.ValMax = MyFS : S.FS_FA_C.ValMin = MyFSfavor

            Case 31
                ' 31
                S.FS_FA_L.ValMax = MyFS : S.FS_FA_L.ValMin = MyFSfavor

            Case 32
                ' 32
                S.FS_FA_B.ValMax = MyFS : S.FS_FA_B.ValMin = MyFSfavor

            Case 33
                ' 33
                S.FS_BT_D.ValMax = MyFS : S.FS_BT_D.ValMin = MyFSfavor

            Case 34
                ' 34
                S.FS_MR.ValMax = MyFS : S.FS_MR.ValMin = MyFSfavor

            Case 35
                ' 35
                S.FS_MR_E.ValMax = MyFS : S.FS_MR_E.ValMin = MyFSfavor

            Case 36
                ' 36
                S.FS_TH.ValMax = MyFS : S.FS_TH.ValMin = MyFSfavor

            ' Types 37 to 39 are read from these same fields whichever branch of the threshold
            ' stage runs, so values written here come back through the reader for these types.
            Case 37
                S.FS_SNOW.ValMax = MyFS : S.FS_SNOW.ValMin = MyFSfavor
                ' 37

            Case 38
                S.FS_CRANE_LL.ValMax = MyFS : S.FS_CRANE_LL.ValMin = MyFSfavor
                ' 38

            Case 39
                S.FS_CRANE_DL.ValMax = MyFS : S.FS_CRANE_DL.ValMin = MyFSfavor
                ' 39

            Case 40
                S.FS_ICA.ValMax = MyFS : S.FS_ICA.ValMin = MyFSfavor
                ' 40

            Case 41
                S.FS_BL.ValMax = MyFS : S.FS_BL.ValMin = MyFSfavor
                ' 41

            Case 42
                ' Types 42 to 51 go to the AS1170 fields. The reader returns them only when
                ' HasAS1170Factors is true; otherwise it gives the live-load scalars for the whole
                ' range.
                S.FS_AS1170_FLOORS_DISTRIBUTED.ValMax = MyFS : S.FS_AS1170_FLOORS_DISTRIBUTED.ValMin = MyFSfavor

            Case 43
                S.FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER.ValMax = MyFS : S.FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER.ValMin = MyFSfavor

            Case 44
                S.FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT.ValMax = MyFS : S.FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT.ValMin = MyFSfavor

            Case 45
                S.FS_AS1170_ROOFS_DISTRIBUTED_OTHER.ValMax = MyFS : S.FS_AS1170_ROOFS_DISTRIBUTED_OTHER.ValMin = MyFSfavor

            Case 46
                S.FS_AS1170_FLOORS_CONCENTRATED.ValMax = MyFS : S.FS_AS1170_FLOORS_CONCENTRATED.ValMin = MyFSfavor

            Case 47
                S.FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC.ValMax = MyFS : S.FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC.ValMin = MyFSfavor

            Case 48
                S.FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT.ValMax = MyFS : S.FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT.ValMin = MyFSfavor

            Case 49
                S.FS_AS1170_ROOFS_CONCENTRATED_OTHER.ValMax = MyFS : S.FS_AS1170_ROOFS_CONCENTRATED_OTHER.ValMin = MyFSfavor

            Case 50
                S.FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES.ValMax = MyFS : S.FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES.ValMin = MyFSfavor

            Case 51
                S.FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT.ValMax = MyFS : S.FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT.ValMin = MyFSfavor

            ' The flood pairs are stored whatever HasFloodFactor holds. The reader uses them only
            ' when that flag is true and the BS 6349 flag is false.
            Case 52
                ' 52
                S.FS_FLOOD_COASTAL.ValMax = MyFS : S.FS_FLOOD_COASTAL.ValMin = MyFSfavor

            Case 53
                ' 53
                S.FS_FLOOD_NONCOASTAL.ValMax = MyFS : S.FS_FLOOD_NONCOASTAL.ValMin = MyFSfavor

            ' Types 54 to 58 fill the second AS1170 group. Without HasAS1170Factors, the reader
            ' returns the water scalars for that range instead of these fields.
            Case 54
                S.FS_AS1170_Flp_WellDefined.ValMax = MyFS : S.FS_AS1170_Flp_WellDefined.ValMin = MyFSfavor

            Case 55
                S.FS_AS1170_Flp_NotWellDefined.ValMax = MyFS : S.FS_AS1170_Flp_NotWellDefined.ValMin = MyFSfavor

            Case 56
                S.FS_AS1170_FPND.ValMax = MyFS : S.FS_AS1170_FPND.ValMin = MyFSfavor

            Case 57
                S.FS_AS1170_FeU.ValMax = MyFS : S.FS_AS1170_FeU.ValMin = MyFSfavor

            Case 58
                S.FS_AS1170_Fe.ValMax = MyFS : S.FS_AS1170_Fe.ValMin = MyFSfavor

        End Select

    End Sub

End Module
End Namespace
