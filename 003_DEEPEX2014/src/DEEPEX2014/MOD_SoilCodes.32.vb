' Turns a numeric load-case code into load and resistance factors on a SoilCodeCase, for
' AASHTO-style cases, a set of Canadian cases and the CSA S6-19 cases. Each entry routine first
' resets the "other" loads through SetAASHTO_OtherLoads and then picks the factor values for its
' case in a Select Case. It then applies them through the shared helpers: permanent factors come
' from a single value or from a fixed table, and transient factors share one max/min pair. The
' order matters because every helper overwrites fields that earlier steps may have set. Any value
' a case must keep is assigned after the helper call that would overwrite it.
Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' Fills every factor pair on S for load case LCASE. The "other" loads start at 0/0, with water
    ''' (WA) and FR at 1/1. The case body may override single pairs and choose gW, gF and gD.
    ''' Afterwards the ten permanent pairs come either all from gW or from the fixed table, and the
    ''' transient pairs get ValMax=gF and ValMin=gD. A code not listed keeps gF=gD=1 and
    ''' UsePermattable=False, so it gets the table permanent factors and transient factors of 1/1.
    ''' </summary>
    Public Sub SetAASHTOcaseFactors(ByRef S As SoilCodeCase, ByRef LCASE As Integer, Optional SetAlternativeGroundWaterForASCE7 As Boolean = False)
        Dim aF, bF As Double
        aF = 1
        bF = 0
        Dim UsePermattable As Boolean
        Dim gW As Double
        Dim gF As Double
        Dim gD As Double
        gW = 1
        gF = 1
        gD = 1
        ' Starts from a known state so a factor left by an earlier case cannot leak into this one;
        ' the helper still leaves TG.ValMax and WA.ValMin at 1.
        SetAASHTO_OtherLoads(S, 0, 0)
        ' Water and FR act at 1/1 unless a case below zeroes them (12, 13) or the extended codes
        ' set their own values.
        S.FS_WA.ValMax = 1
        S.FS_WA.ValMin = 1
        S.FS_FR.ValMax = 1
        S.FS_FR.ValMin = 1
        Dim asce7 As Boolean
        ' Cases that set a single pair such as FS_WS or FS_EQ rely on the reset above for every
        ' other "other" load. SetAASHTO_TransientLoads does not touch those pairs, so the values
        ' set here survive to the end.
        Select Case LCASE
            ' Unfactored case: every "other" load is set to 1/1, the permanent factors are all 1,
            ' and the transient factors are 1/1.
            Case 0
                UsePermattable = True
                gW = 1
                gF = 1
                gD = 1
                SetAASHTO_OtherLoads(S, 1, 1) 'SETS EVERTYTHING ELSE TO 1
            Case 1
                gF = 1.75
                gD = 0
            Case 2
                gF = 1.35
                gD = 0
            Case 3
                gF = 0
                gD = 0
                ' For example, case 3 leaves WS at 1.4/0 while gF=gD=0 zeroes all transient loads,
                ' and the permanent factors come from the table.
                S.FS_WS.ValMax = 1.4
                S.FS_WS.ValMin = 0
            Case 4
                gF = 0
                gD = 0
            Case 5
                gF = 1.35
                gD = 0
                S.FS_WS.ValMax = 0.4
                S.FS_WS.ValMin = 0
            Case 6
                S.FS_EQ.ValMax = 1
                S.FS_EQ.ValMin = 1
            ' Flood: transients 0.5/0, EQ explicitly 0, and CT, CV, IC and BL get ValMax 1 with
            ' ValMin 0.
            Case 7 'FLOOD
                gF = 0.5
                gD = 0
                S.FS_EQ.ValMax = 0
                S.FS_EQ.ValMin = 0
                S.FS_CT.ValMax = 1
                S.FS_CT.ValMin = 0
                S.FS_CV.ValMax = 1
                S.FS_CV.ValMin = 0
                S.FS_IC.ValMax = 1
                S.FS_IC.ValMin = 0
                S.FS_BL.ValMax = 1
                S.FS_BL.ValMin = 0
            Case 8
                UsePermattable = True
                gF = 1
                gD = 0
                S.FS_WS.ValMax = 0.3
                S.FS_WS.ValMin = 0
            Case 9
                UsePermattable = True
                gF = 1.3
                gD = 0

            Case 10
                UsePermattable = True
                gF = 0.8
                gD = 0
            Case 11
                UsePermattable = True
                gF = 0
                gD = 0
                S.FS_WS.ValMax = 0.7
                S.FS_WS.ValMin = 0
            ' gW=0 makes SetAASHTO_PermanentfactorsToValue zero all ten permanent pairs, and water
            ' and FR are zeroed too; only the transients remain at 1.5/0 (case 13: 0.75/0).
            Case 12

                UsePermattable = True
                gW = 0
                gF = 1.5
                gD = 0
                S.FS_WA.ValMax = 0
                S.FS_WA.ValMin = 0
                S.FS_FR.ValMax = 0
                S.FS_FR.ValMin = 0
            Case 13
                UsePermattable = True
                gW = 0
                gF = 0.75
                gD = 0
                S.FS_WA.ValMax = 0
                S.FS_WA.ValMin = 0
                S.FS_FR.ValMax = 0
                S.FS_FR.ValMin = 0
            Case 25
                gF = 1.4
                gD = 0
            ' Cases that set asce7 get the normal permanent and transient assignment first.
            ' SetASCE7_SpecificCaseFactors then runs last with LCASE, so it can overwrite any of
            ' those pairs.
            Case 35 'ASD - (dead)
                gF = 1.6
                gD = 0
                asce7 = True
            Case 36 'ASD - (dead-removes water)
                gF = 1.6
                gD = 0
                asce7 = True
            Case 37 'ASD - (DEAD-ADDS water)
                gF = 1
                gD = 0
                asce7 = True
            Case 38 'ASD - (RESISTIVE)
                gF = 1
                gD = 0
                asce7 = True

            ' NEW ASCE STRENGTH DESIGN LOADS
            Case 41 'STRENGTH DESIGN DEAD LOAD ONLY
                S.FS_EQ.ValMax = 1
                S.FS_EQ.ValMin = 1
                gF = 1
                gD = 0
                asce7 = True
            Case 42 'STRENGTH DESIGN RESISTANCE
                gF = 1
                gD = 0
                S.FS_EQ.ValMax = 1
                S.FS_EQ.ValMin = 1
                asce7 = True
            Case 43 'STRENGTH DESIGN fLOOD LOAD
                gF = 0.5
                gD = 0
                S.FS_EQ.ValMax = 0
                S.FS_EQ.ValMin = 0
                asce7 = True
            Case 44 ' fire with basic load combinations
                UsePermattable = True
                gD = 1
                gF = 1
                gW = 1
                asce7 = True
                SetAASHTO_OtherLoads(S, 1, 1) 'SETS EVERTYTHING ELSE TO 1
            ' Every code from 45 through 61 gets the same unfactored setup as case 44. Any
            ' difference between them comes only from SetASCE7_SpecificCaseFactors.
            Case 45 To 61
                UsePermattable = True
                gD = 1
                gF = 1
                gW = 1
                asce7 = True
                SetAASHTO_OtherLoads(S, 1, 1) 'SETS EVERTYTHING ELSE TO 1
            ' The extended cases (75, 72, 73, 74, 76) write every permanent pair themselves and
            ' end with Exit Sub. The shared permanent and transient step below never runs for
            ' them, so gF, gD and UsePermattable have no effect here.
            Case 75 'canada maximum S6-19-10
                UsePermattable = False
                S.FS_EQ.ValMax = 0
                S.FS_EQ.ValMin = 0
                gF = 0
                gD = 0
                S.FS_DeadLoad.ValMax = 1
                S.FS_DeadLoad.ValMin = 1
                S.FS_CR.ValMax = 0
                S.FS_CR.ValMin = 0
                S.FS_DW.ValMax = 1
                S.FS_DW.ValMin = 1
                S.FS_DDRAG.ValMax = 1
                S.FS_DDRAG.ValMin = 0
                S.FS_EH.ValMax = 2.2
                S.FS_EH.ValMin = 1
                S.FS_EL.ValMax = 0
                S.FS_EL.ValMin = 0
                S.FS_ES.ValMax = 2.2
                S.FS_ES.ValMin = 1
                S.FS_EV.ValMax = 2.2
                S.FS_EV.ValMin = 1
                S.FS_PS.ValMax = 0
                S.FS_PS.ValMin = 0
                S.FS_SH.ValMax = 0
                S.FS_SH.ValMin = 0
                ' Zeroes all transient loads, including WV, so any transient pair a case needs
                ' must be set after this call.
                SetAASHTO_TransientLoads(S, 0, 0)
                S.FS_WA.ValMax = 1
                S.FS_WA.ValMin = 1
                Exit Sub
            ' Same permanent values as 73, 74 and 76. It differs from 73 only in EQ (1.25/0 here,
            ' 0 there) and in water (1/1 here, 1.3/1 there).
            Case 72 'canada minumun S6-19-10
                UsePermattable = False
                S.FS_EQ.ValMax = 1.25
                S.FS_EQ.ValMin = 0
                gF = 0
                gD = 0
                S.FS_DeadLoad.ValMax = 1.2
                S.FS_DeadLoad.ValMin = 0.9
                S.FS_CR.ValMax = 0
                S.FS_CR.ValMin = 0
                S.FS_DW.ValMax = 1.2
                S.FS_DW.ValMin = 0.9
                S.FS_DDRAG.ValMax = 1.2
                S.FS_DDRAG.ValMin = 0
                S.FS_EH.ValMax = 1.5
                S.FS_EH.ValMin = 0.5
                S.FS_EL.ValMax = 0
                S.FS_EL.ValMin = 0
                S.FS_ES.ValMax = 1.2
                S.FS_ES.ValMin = 0.9
                S.FS_EV.ValMax = 1.35
                S.FS_EV.ValMin = 1
                S.FS_PS.ValMax = 0
                S.FS_PS.ValMin = 0
                S.FS_SH.ValMax = 0
                S.FS_SH.ValMin = 0
                SetAASHTO_TransientLoads(S, 0, 0)
                S.FS_WA.ValMax = 1
                S.FS_WA.ValMin = 1
                Exit Sub
            ' Identical to 72 apart from EQ being 0/0 and WA.ValMax being 1.3.
            Case 73 'canada minumun S6-19-10
                UsePermattable = False
                S.FS_EQ.ValMax = 0
                S.FS_EQ.ValMin = 0
                gF = 0
                gD = 0
                S.FS_DeadLoad.ValMax = 1.2
                S.FS_DeadLoad.ValMin = 0.9
                S.FS_CR.ValMax = 0
                S.FS_CR.ValMin = 0
                S.FS_DW.ValMax = 1.2
                S.FS_DW.ValMin = 0.9
                S.FS_DDRAG.ValMax = 1.2
                S.FS_DDRAG.ValMin = 0
                S.FS_EH.ValMax = 1.5
                S.FS_EH.ValMin = 0.5
                S.FS_EL.ValMax = 0
                S.FS_EL.ValMin = 0
                S.FS_ES.ValMax = 1.2
                S.FS_ES.ValMin = 0.9
                S.FS_EV.ValMax = 1.35
                S.FS_EV.ValMin = 1
                S.FS_PS.ValMax = 0
                S.FS_PS.ValMin = 0
                S.FS_SH.ValMax = 0
                S.FS_SH.ValMin = 0
                SetAASHTO_TransientLoads(S, 0, 0)
                S.FS_WA.ValMax = 1.3
                S.FS_WA.ValMin = 1
                Exit Sub
            ' Same factors as 73, plus the HasExtendedBS_6349_definitions flag.
            Case 74 'BS 6349 - 2000 (0.9 1.2 1.2)
                UsePermattable = False
                S.FS_EQ.ValMax = 0
                S.FS_EQ.ValMin = 0
                gF = 0
                gD = 0
                S.FS_DeadLoad.ValMax = 1.2
                S.FS_DeadLoad.ValMin = 0.9
                S.FS_CR.ValMax = 0
                S.FS_CR.ValMin = 0
                S.FS_DW.ValMax = 1.2
                S.FS_DW.ValMin = 0.9
                S.FS_DDRAG.ValMax = 1.2
                S.FS_DDRAG.ValMin = 0
                S.FS_EH.ValMax = 1.5
                S.FS_EH.ValMin = 0.5
                S.FS_EL.ValMax = 0
                S.FS_EL.ValMin = 0
                S.FS_ES.ValMax = 1.2
                S.FS_ES.ValMin = 0.9
                S.FS_EV.ValMax = 1.35
                S.FS_EV.ValMin = 1
                S.FS_PS.ValMax = 0
                S.FS_PS.ValMin = 0
                S.FS_SH.ValMax = 0
                S.FS_SH.ValMin = 0
                SetAASHTO_TransientLoads(S, 0, 0)
                S.FS_WA.ValMax = 1.3
                S.FS_WA.ValMin = 1
                S.HasExtendedBS_6349_definitions = True
                ' WV is set after SetAASHTO_TransientLoads; setting it before would leave it
                ' zeroed.
                S.FS_WV.ValMax = 1
                S.FS_WV.ValMin = 1
                Exit Sub
            ' Like 74, but WV stays 0 and CV (zeroed by the opening reset) is raised to 1.3/0.
            Case 76 'BS 6349 - 2000 (0.9 1.2 1.2)
                UsePermattable = False
                S.FS_EQ.ValMax = 0
                S.FS_EQ.ValMin = 0
                gF = 0
                gD = 0
                S.FS_DeadLoad.ValMax = 1.2
                S.FS_DeadLoad.ValMin = 0.9
                S.FS_CR.ValMax = 0
                S.FS_CR.ValMin = 0
                S.FS_DW.ValMax = 1.2
                S.FS_DW.ValMin = 0.9
                S.FS_DDRAG.ValMax = 1.2
                S.FS_DDRAG.ValMin = 0
                S.FS_EH.ValMax = 1.5
                S.FS_EH.ValMin = 0.5
                S.FS_EL.ValMax = 0
                S.FS_EL.ValMin = 0
                S.FS_ES.ValMax = 1.2
                S.FS_ES.ValMin = 0.9
                S.FS_EV.ValMax = 1.35
                S.FS_EV.ValMin = 1
                S.FS_PS.ValMax = 0
                S.FS_PS.ValMin = 0
                S.FS_SH.ValMax = 0
                S.FS_SH.ValMin = 0
                SetAASHTO_TransientLoads(S, 0, 0)
                S.FS_WA.ValMax = 1.3
                S.FS_WA.ValMin = 1
                S.HasExtendedBS_6349_definitions = True
                S.FS_WV.ValMax = 0

                S.FS_WV.ValMin = 0
                S.FS_CV.ValMax = 1.3
                S.FS_CV.ValMin = 0
                Exit Sub

        End Select

        ' UsePermattable chooses one uniform value (gW) for all ten permanent pairs; otherwise the
        ' fixed max/min table is used.
        If UsePermattable = True Then
            SetAASHTO_PermanentfactorsToValue(S, gW)
        Else
            SetAASHTO_PermanentFactorsTable3_4_1_2and3(S)
        End If
        ' gF becomes ValMax and gD becomes ValMin of every transient pair, including snow and
        ' crane loads.
        SetAASHTO_TransientLoads(S, gF, gD)
        ' Runs last, so ASCE 7 specifics win over everything set above. The groundwater flag is
        ' passed through unchanged.
        If asce7 = True Then SetASCE7_SpecificCaseFactors(S, LCASE, SetAlternativeGroundWaterForASCE7)
    End Sub

    ''' <summary>
    ''' Sets both bounds of the ten permanent pairs (DeadLoad, CR, DW, DDRAG, EH, EL, ES, EV, PS,
    ''' SH) to VAL. For example, VAL=0 removes all permanent load and VAL=1 leaves it unfactored.
    ''' VAL is only read.
    ''' </summary>
    Public Sub SetAASHTO_PermanentfactorsToValue(ByRef S As SoilCodeCase, ByRef VAL As Double)
        S.FS_DeadLoad.ValMax = VAL
        S.FS_DeadLoad.ValMin = VAL
        S.FS_CR.ValMax = VAL
        S.FS_CR.ValMin = VAL
        S.FS_DW.ValMax = VAL
        S.FS_DW.ValMin = VAL
        S.FS_DDRAG.ValMax = VAL
        S.FS_DDRAG.ValMin = VAL
        S.FS_EH.ValMax = VAL
        S.FS_EH.ValMin = VAL
        S.FS_EL.ValMax = VAL
        S.FS_EL.ValMin = VAL
        S.FS_ES.ValMax = VAL
        S.FS_ES.ValMin = VAL
        S.FS_EV.ValMax = VAL
        S.FS_EV.ValMin = VAL
        S.FS_PS.ValMax = VAL
        S.FS_PS.ValMin = VAL
        S.FS_SH.ValMax = VAL
        S.FS_SH.ValMin = VAL
    End Sub

    ''' <summary>
    ''' Writes a fixed max/min pair for each of the ten permanent loads. For example, DeadLoad gets
    ''' 1.25/0.9. EL, PS and SH are fixed at 1/1, and CR and DDRAG have a minimum of 0.
    ''' </summary>
    Public Sub SetAASHTO_PermanentFactorsTable3_4_1_2and3(ByRef s As SoilCodeCase)

        s.FS_DeadLoad.ValMax = 1.25
        s.FS_DeadLoad.ValMin = 0.9
        s.FS_CR.ValMax = 1
        s.FS_CR.ValMin = 0

        s.FS_DW.ValMax = 1.5
        s.FS_DW.ValMin = 0.65
        s.FS_DDRAG.ValMax = 1.4
        s.FS_DDRAG.ValMin = 0
        s.FS_EH.ValMax = 1.5
        s.FS_EH.ValMin = 0.9
        s.FS_EL.ValMax = 1
        s.FS_EL.ValMin = 1
        s.FS_ES.ValMax = 1.5
        s.FS_ES.ValMin = 0.75
        s.FS_EV.ValMax = 1.95
        s.FS_EV.ValMin = 0.9
        s.FS_PS.ValMax = 1
        s.FS_PS.ValMin = 1
        s.FS_SH.ValMax = 1
        s.FS_SH.ValMin = 1

    End Sub

    ''' <summary>
    ''' Puts the unfavorable factor in ValMax and the favorable factor in ValMin for DeadLoad, CR,
    ''' DW, ES and EV. EH takes its own min/max arguments, while EL, PS and SH stay at 1/1.
    ''' </summary>
    Public Sub SetAASHTO_PermanentFactorsToValueASCE(ByRef s As SoilCodeCase, ByRef FactorUnfavorable As Double, ByRef FactorFavorable As Double, ByRef EHloadMin As Double, ByRef EHloadMAX As Double)

        s.FS_DeadLoad.ValMax = FactorUnfavorable
        s.FS_DeadLoad.ValMin = FactorFavorable
        s.FS_CR.ValMax = FactorUnfavorable
        s.FS_CR.ValMin = FactorFavorable

        s.FS_DW.ValMax = FactorUnfavorable
        s.FS_DW.ValMin = FactorFavorable
        s.FS_DDRAG.ValMax = FactorUnfavorable
        ' DDRAG never gets a favorable contribution; its minimum is 0 whatever FactorFavorable is.
        s.FS_DDRAG.ValMin = 0
        s.FS_EH.ValMax = EHloadMAX
        s.FS_EH.ValMin = EHloadMin
        s.FS_EL.ValMax = 1
        s.FS_EL.ValMin = 1
        s.FS_ES.ValMax = FactorUnfavorable
        s.FS_ES.ValMin = FactorFavorable
        s.FS_EV.ValMax = FactorUnfavorable
        s.FS_EV.ValMin = FactorFavorable
        s.FS_PS.ValMax = 1
        s.FS_PS.ValMin = 1
        s.FS_SH.ValMax = 1
        s.FS_SH.ValMin = 1

    End Sub

    ''' <summary>
    ''' Gives every transient pair the same ValMax=f1max and ValMin=f1min. This includes WT, WV, the
    ''' FA_ and MR pairs, SNOW and both crane loads. A caller that wants a different value for one
    ''' of them must assign it after this call.
    ''' </summary>
    Public Sub SetAASHTO_TransientLoads(ByRef s As SoilCodeCase, ByRef f1max As Double, ByRef f1min As Double)
        s.FS_LiveLoad.ValMax = f1max
        s.FS_LiveLoad.ValMin = f1min
        s.FS_IM.ValMax = f1max
        s.FS_IM.ValMin = f1min
        s.FS_CE.ValMax = f1max
        s.FS_CE.ValMin = f1min
        s.FS_BR.ValMax = f1max
        s.FS_BR.ValMin = f1min
        s.FS_PL.ValMax = f1max
        s.FS_PL.ValMin = f1min
        s.FS_LS.ValMax = f1max
        s.FS_LS.ValMin = f1min
        s.FS_WT.ValMax = f1max
        s.FS_WV.ValMax = f1max
        s.FS_FA_T.ValMax = f1max
        s.FS_FA_C.ValMax = f1max
        s.FS_FA_L.ValMax = f1max
        s.FS_FA_B.ValMax = f1max
        s.FS_BT_D.ValMax = f1max
        s.FS_MR.ValMax = f1max
        s.FS_MR_E.ValMax = f1max
        s.FS_TH.ValMax = f1max
        s.FS_WT.ValMin = f1min
        s.FS_WV.ValMin = f1min
        s.FS_FA_T.ValMin = f1min
        s.FS_FA_C.ValMin = f1min
        s.FS_FA_L.ValMin = f1min
        s.FS_FA_B.ValMin = f1min

        s.FS_BT_D.ValMin = f1min
        s.FS_MR.ValMin = f1min
        s.FS_MR_E.ValMin = f1min
        s.FS_TH.ValMin = f1min

        s.FS_SNOW.ValMax = f1max
        s.FS_SNOW.ValMin = f1min

        s.FS_CRANE_DL.ValMax = f1max
        s.FS_CRANE_DL.ValMin = f1min
        s.FS_CRANE_LL.ValMax = f1max
        s.FS_CRANE_LL.ValMin = f1min
    End Sub

    ''' <summary>
    ''' The argument order is minimum first, then maximum. Every listed "other" load gets these
    ''' bounds, except TG, whose ValMax is fixed at 1, and WA, whose ValMin is fixed at 1.
    ''' </summary>
    Public Sub SetAASHTO_OtherLoads(ByRef S As SoilCodeCase, ByRef Fmin As Double, ByRef Fmax As Double)
        S.FS_FR.ValMax = Fmax
        S.FS_FR.ValMin = Fmin

        S.FS_EQ.ValMax = Fmax
        S.FS_EQ.ValMin = Fmin
        S.FS_IC.ValMax = Fmax
        S.FS_IC.ValMin = Fmin
        S.FS_CT.ValMax = Fmax
        S.FS_CT.ValMin = Fmin
        S.FS_CV.ValMax = Fmax
        S.FS_CV.ValMin = Fmin
        S.FS_TU.ValMax = Fmax
        S.FS_TU.ValMin = Fmin
        ' Even after a 0/0 reset, TG.ValMax stays 1.
        S.FS_TG.ValMax = 1
        S.FS_TG.ValMin = Fmin
        S.FS_SE.ValMax = Fmax
        S.FS_SE.ValMin = Fmin
        S.FS_WA.ValMax = Fmax
        ' Water keeps a minimum of 1 whatever Fmin is, so a 0/0 reset still leaves WA.ValMin at 1.
        S.FS_WA.ValMin = 1

        S.FS_WL.ValMax = Fmax
        S.FS_WL.ValMin = Fmin
        S.FS_WS.ValMax = Fmax
        S.FS_WS.ValMin = Fmin
        S.FS_BL.ValMax = Fmax
        S.FS_BL.ValMin = Fmin
    End Sub

    ''' <summary>
    ''' Maps Canadian case codes to local factors (EH/ES for dead load, LL, WL, snow, Eq, crane and
    ''' ice) and then writes them to S. This also sets S's global driving, resisting and water
    ''' factors. Cases not listed keep EH=ES=LL=0, which gives a zero dead load and zero transient
    ''' factors.
    ''' </summary>
    Public Sub SetCanadianCaseFactors(ByRef S As SoilCodeCase, ByRef LCASE As Integer)

        Dim aF, bF As Double
        aF = 1
        bF = 0
        Dim UsePermattable As Boolean
        Dim gW As Double
        Dim gF As Double
        Dim gD As Double
        gW = 1
        gF = 1
        gD = 1
        ' Same starting state as the AASHTO routine: "other" loads at 0/0, with water and FR at
        ' 1/1.
        SetAASHTO_OtherLoads(S, 0, 0)
        S.FS_WA.ValMax = 1
        S.FS_WA.ValMin = 1
        S.FS_FR.ValMax = 1
        S.FS_FR.ValMin = 1

        ' These locals default to 0, so any load a case does not mention is switched off in the
        ' final assignments.
        Dim LL As Double = 0
        Dim LLfavor As Double = 0
        Dim WL As Double = 0
        Dim snow As Double = 0
        Dim Eq As Double = 0
        Dim CraneDL As Double = 0
        Dim CraneLL As Double = 0
        Dim IceDL As Double = 0
        Dim EH As Double = 0
        Dim ES As Double = 0
        Dim FS As Double = 1.5 'FOR BACKFILL (ACTIVE WEDGE) AND LOAD REDUCTION (STEP 11)
        Dim RS As Double = 0.9 'for equilibirum

        Dim asce7 As Boolean = False
        ' EH and ES are used below as the unfavorable and favorable dead-load factors (DeadLoad
        ' and DW), not as the FS_EH pair.
        Select Case LCASE
            Case 0
                UsePermattable = True
                gW = 1
                gF = 1
                gD = 1
                SetAASHTO_OtherLoads(S, 1, 1) 'SETS EVERTYTHING ELSE TO 1
                FS = 1
                RS = 1
                EH = 1
                ES = 1
                LL = 1
            ' Dead load only, at 1.4 on both bounds; LL stays 0, so all transients are zero.
            Case 14
                gF = 0
                gD = 0
                EH = 1.4
                ES = 1.4
            Case 15
                EH = 1.25
                ES = 0.9
                snow = 1
                WL = 0.4
            Case 16
                EH = 1.25
                ES = 0.9
                LL = 1
                WL = 0.4
            Case 17
                EH = 1.25
                ES = 0.9
                LL = 0.5
                snow = 0.5
                WL = 1.4
            Case 18
                EH = 1
                ES = 1
                Eq = 1
                LL = 0.5
                snow = 0.25
            Case 19 'treat the wood pile case as mat pregbnt or wood pile timbers
                gF = 0
                gD = 0
                EH = 1.25
                ES = 0.9
                CraneLL = 1.5
                LL = 1
                CraneDL = 0
                snow = 1
                WL = 0.4
                ' In this routine asce7 only decides whether the crane and ice (CT) pairs take the
                ' case values. Without it, the crane pairs keep LL/0 from the transient helper and
                ' CT keeps its reset value.
                asce7 = True
            Case 20
                EH = 1.25
                ES = 0.9
                snow = 1
                WL = 0.4
                LL = 1.5
                CraneLL = 1
                CraneDL = 0
                snow = 1
                WL = 0.4
                asce7 = True
            Case 21
                EH = 1.25
                ES = 0.9
                LL = 1
                CraneLL = 1
                LL = 1
                CraneDL = 0
                snow = 1.5
                asce7 = True
            Case 22
                EH = 1.25
                ES = 0.9
                LL = 0.5
                snow = 0.5
                WL = 1.4
                CraneLL = 1
                CraneDL = 0
                asce7 = True
            Case 23
                EH = 1.25
                ES = 0.9
                IceDL = 1
                asce7 = True
            Case 24
                EH = 1
                ES = 1
                Eq = 1
                CraneLL = 0.5
                CraneDL = 1
                snow = 0.25
                asce7 = True
        End Select

        ' The ten permanent pairs are all assigned again further down, so their final values come
        ' from EH, ES, FS, RS and fixed constants.
        If UsePermattable = True Then
            SetAASHTO_PermanentfactorsToValue(S, gD)
        End If

        ' FS drives the earth-pressure and water multipliers: 1.5 by default, or 1 for case 0.
        S.F_DriveEarth = FS
        S.FS_DriveAtRest = FS
        S.FS_DriveActive = FS
        ' Stored as a reciprocal. For example, RS=0.9 gives F_RES of about 1.111, and case 0
        ' (RS=1) gives 1.
        S.F_RES = 1 / RS
        S.F_WaterDR = FS

        ' Pressure and vertical multipliers follow the case: EH is unfavorable, ES is favorable,
        ' LL is live load, and the favorable live load is always 0.
        S.F_LP = EH
        S.F_LPfavor = ES
        S.F_LV = LL
        S.F_LVfavor = 0
        S.UseCustomFS_DriveActive = False
        S.UseCustomFS_DriveAtRest = False
        S.UseGlobalMultiplierInParatie = True


        ' Dead load and DW take EH as maximum and ES as minimum. For example, case 15 gives
        ' 1.25/0.9, while case 14 gives 1.4/1.4.
        S.FS_DeadLoad.ValMax = EH
        S.FS_DeadLoad.ValMin = ES
        S.FS_CR.ValMax = 1
        S.FS_CR.ValMin = 0

        S.FS_DW.ValMax = EH
        S.FS_DW.ValMin = ES
        S.FS_DDRAG.ValMax = EH
        S.FS_DDRAG.ValMin = 0
        S.FS_EH.ValMax = 1.5
        S.FS_EH.ValMin = 0.9
        S.FS_EL.ValMax = 1
        S.FS_EL.ValMin = 1
        S.FS_ES.ValMax = 1.5
        S.FS_ES.ValMin = 0.9
        S.FS_EV.ValMax = 1.5
        S.FS_EV.ValMin = 0.9
        S.FS_PS.ValMax = 1
        S.FS_PS.ValMin = 1
        S.FS_SH.ValMax = 1
        S.FS_SH.ValMin = 1

        ' The transient helper writes LL/0 into every transient pair, including SNOW and crane.
        ' Snow, wind and EQ are then overwritten with their own case values, so this order must be
        ' kept.
        SetAASHTO_TransientLoads(S, LL, 0)
        S.FS_EQ.ValMax = Eq
        S.FS_EQ.ValMin = 0
        S.FS_SNOW.ValMax = snow
        S.FS_SNOW.ValMin = 0

        S.FS_WL.ValMax = WL
        S.FS_WL.ValMin = 0
        S.FS_WS.ValMax = WL
        S.FS_WS.ValMin = 0
        ' Replaces the 1.5/0.9 written above with FS/RS. This gives the same values by default,
        ' but 1/1 for case 0.
        S.FS_EH.ValMax = FS
        S.FS_EH.ValMin = RS
        ' Only crane/ice cases 19-24 reach this block.
        If asce7 = True Then
            S.FS_CRANE_DL.ValMax = CraneDL
            S.FS_CRANE_DL.ValMin = 0
            S.FS_CRANE_LL.ValMax = CraneLL
            S.FS_CRANE_LL.ValMin = 0

            S.FS_CT.ValMax = IceDL
            S.FS_CT.ValMin = 0

        End If
    End Sub

    ''' <summary>
    ''' Works like SetCanadianCaseFactors for the CSA S6-19 codes, with more local factors for
    ''' streamflow, current, wave and the seismic pairs. It also enables the custom driving factors.
    ''' Cases not listed keep EH=ES=LL=0 and zero current, streamflow and seismic values.
    ''' </summary>
    Public Sub SetCanadianCSA_S6_19_CaseFactors(ByRef S As SoilCodeCase, ByRef LCASE As Integer)

        Dim aF, bF As Double
        aF = 1
        bF = 0
        Dim UsePermattable As Boolean
        Dim gW As Double
        Dim gF As Double
        Dim gD As Double
        gW = 1
        gF = 1
        gD = 1
        SetAASHTO_OtherLoads(S, 0, 0)
        S.FS_WA.ValMax = 1
        S.FS_WA.ValMin = 1
        S.FS_FR.ValMax = 1
        S.FS_FR.ValMin = 1

        Dim LL As Double = 0
        Dim LLfavor As Double = 0
        Dim WL As Double = 0
        Dim snow As Double = 0
        Dim Eq As Double = 0
        Dim CraneDL As Double = 0
        Dim CraneLL As Double = 0
        Dim IceDL As Double = 0
        Dim EH As Double = 0
        Dim ES As Double = 0
        ' Defaults shared by the cases: FS and RS give the FS_EH bounds and the driving factors,
        ' FFSHH goes to F_DriveEarth, FFSH_FW to the water factor, and Fstatic to DW.ValMax.
        Dim FS As Double = 1.25 'FOR WOOD PILE BACKFILL (ACTIVE WEDGE) AND LOAD REDUCTION 3.0
        Dim RS As Double = 0.9 'for wood pile equilibirum
        Dim FFSHH As Double = 1.35
        Dim FFSH_FW As Double = 1.1
        Dim Fstreamflow As Double = 0
        Dim Fcurrent As Double = 0
        Dim Fwave As Double = 0
        Dim Fstatic As Double = 1.5
        Dim SeismicSurcharge As Double = 0
        Dim SeismicRecorrdTouchDown As Double = 0
        Dim SeismicRecorrdTouchDown_small As Double = 0

        Dim asce7 As Boolean = False
        ' Only some cases change RS or Fstatic, so most codes share F_RES of about 1.111 and
        ' DW.ValMax of 1.5.
        Select Case LCASE
            Case 0
                UsePermattable = True
                gW = 1
                gF = 1
                gD = 1
                SetAASHTO_OtherLoads(S, 1, 1) 'SETS EVERTYTHING ELSE TO 1
                FS = 1
                RS = 1
                FFSH_FW = 1
                FFSHH = 1.35
                EH = 1
                ES = 1
            ' Every transient pair gets 1.7/0 and dead load gets 1.4/1.4. FS_CR and FS_SH become 0
            ' because Fcurrent stays 0.
            Case 1
                gF = 0
                gD = 0
                LL = 1.7
                EH = 1.4
                ES = 1.4
            Case 2
                LL = 1.6
                EH = 1.25
                ES = 0.9
                snow = 1
                Fcurrent = 1.15
            Case 3
                LL = 1.4
                EH = 1.25
                ES = 0.9
                Fstreamflow = 0.45
                Fwave = 0.45
                Fcurrent = 1
            Case 4
                LL = 1.4
                EH = 1.25
                ES = 0.9
                Fstreamflow = 1.4
                Fwave = 0
                Fcurrent = 1.25
            ' RS=1 makes F_RES exactly 1 and FS_EH.ValMin 1. Fstatic=1.25 lowers DW.ValMax, and EQ
            ' gets a maximum of 1.
            Case 5 'case NON-SEISMIC COMBINATION
                LL = 1.4
                EH = 1.25
                Fstatic = 1.25
                ES = 0.9
                Fstreamflow = 1.4
                Fwave = 0
                Fcurrent = 1.25
                Eq = 1
                RS = 1
            ' Case 6 only raises SeismicSurcharge, which later becomes the WA and IC maxima. Case
            ' 7 instead raises SeismicRecorrdTouchDown, which becomes the ICA maximum.
            Case 6 'case SESIMIC COMBINATION IMPLICIT
                LL = 0
                EH = 1.25
                ES = 0.9
                Fstreamflow = 0
                Fwave = 0 'OPTIONAL 0.30 TABLE 4.2
                Fcurrent = 0
                SeismicSurcharge = 1.3
            Case 7 'case SESIMIC COMBINATION ESM
                LL = 0
                EH = 1.25
                ES = 0.9
                Fstreamflow = 0
                Fwave = 0 'OPTIONAL 0.30 TABLE 4.2
                Fcurrent = 0
                SeismicRecorrdTouchDown = 1.3
            Case 8 'CASE FLOOD
                LL = 0.5
                EH = 1.25
                ES = 0.9
                Fstreamflow = 0
                Fwave = 0
                Fcurrent = 0
                SeismicSurcharge = 0
                SeismicRecorrdTouchDown_small = 1
            Case 9 'case ICE
                LL = 0
                EH = 1.35
                ES = 0.9
                Fstreamflow = 0
                Fwave = 0 'OPTIONAL 0.30 TABLE 4.2
                Fcurrent = 0
                SeismicSurcharge = 0
                SeismicRecorrdTouchDown_small = 0

        End Select


        If UsePermattable = True Then
            SetAASHTO_PermanentfactorsToValue(S, gD)
        End If

        ' Earth driving uses FFSHH (1.35), while at-rest and active use FS (1.25 by default, 1 for
        ' case 0).
        S.F_DriveEarth = FFSHH
        S.FS_DriveAtRest = FS
        S.FS_DriveActive = FS
        ' Reciprocal of RS. For example, 1/0.9 is about 1.111, and cases 0 and 5 give 1.
        S.F_RES = 1 / RS
        S.F_WaterDR = FFSH_FW

        S.F_LP = EH
        S.F_LPfavor = ES
        S.F_LV = LL
        S.F_LVfavor = 0
        ' Unlike SetCanadianCaseFactors, this routine turns the custom driving factors on, so the
        ' FS values above are meant to be used.
        S.UseCustomFS_DriveActive = True
        S.UseCustomFS_DriveAtRest = True
        S.UseGlobalMultiplierInParatie = True

        S.FS_DeadLoad.ValMax = EH
        S.FS_DeadLoad.ValMin = ES
        S.FS_CR.ValMax = Fcurrent
        S.FS_CR.ValMin = 0

        ' DW is unfavorable at Fstatic (1.5, or 1.25 in case 5) and favorable at ES.
        S.FS_DW.ValMax = Fstatic
        S.FS_DW.ValMin = ES
        S.FS_DDRAG.ValMax = 1.25
        S.FS_DDRAG.ValMin = 0
        S.FS_EH.ValMax = 1.25
        S.FS_EH.ValMin = 0.8
        S.FS_EL.ValMax = 1
        S.FS_EL.ValMin = 1
        S.FS_ES.ValMax = 1.25
        S.FS_ES.ValMin = 0.8
        S.FS_EV.ValMax = 1.25
        S.FS_EV.ValMin = 0.8
        S.FS_PS.ValMax = 1.05
        S.FS_PS.ValMin = 0.95
        ' SH takes Fcurrent on both bounds. For example, case 2 gives 1.15/1.15 and cases without
        ' current give 0/0.
        S.FS_SH.ValMax = Fcurrent
        S.FS_SH.ValMin = Fcurrent

        SetAASHTO_TransientLoads(S, LL, 0)
        S.FS_EQ.ValMax = Eq
        S.FS_EQ.ValMin = 0
        S.FS_SNOW.ValMax = snow
        S.FS_SNOW.ValMin = 0

        S.FS_WL.ValMax = WL
        S.FS_WL.ValMin = 0
        S.FS_WS.ValMax = Fstreamflow
        S.FS_WS.ValMin = 0
        ' Final FS_EH is FS/RS, for example 1.25/0.9, replacing the 1.25/0.8 written just above.
        S.FS_EH.ValMax = FS
        S.FS_EH.ValMin = RS
        ' Replaces the earlier WA.ValMax of 1 with the seismic surcharge, which is 1.3 for case 6
        ' and 0 for most others. WA.ValMin keeps the 1 set at the start.
        S.FS_WA.ValMax = SeismicSurcharge
        S.FS_IC.ValMax = SeismicSurcharge
        S.FS_ICA.ValMax = SeismicRecorrdTouchDown
        S.FS_CT.ValMax = SeismicRecorrdTouchDown_small
        S.FS_CV.ValMax = SeismicRecorrdTouchDown_small
        If asce7 = True Then
            S.FS_CRANE_DL.ValMax = CraneDL
            S.FS_CRANE_DL.ValMin = 0
            S.FS_CRANE_LL.ValMax = CraneLL
            S.FS_CRANE_LL.ValMin = 0

            S.FS_CT.ValMax = IceDL
            S.FS_CT.ValMin = 0

        End If
    End Sub

End Module
End Namespace
