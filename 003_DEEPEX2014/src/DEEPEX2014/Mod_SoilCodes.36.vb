' Fills a SoilCodeCase with the factor pairs for one numbered ASCE 7 combination, cases 35 to 61,
' and then sets this program's hydraulic and stability factors. Several branches first call
' SetAASHTO_PermanentFactorsToValueASCE or SetAASHTO_TransientLoads and then assign individual
' pairs, so those later assignments decide the final values. A factor that neither a branch nor
' its helper calls set keeps the value it had on entry, so the caller must pass a case that is
' already initialised. The tail after the Select runs for every case number, including numbers
' with no branch, and reads IsService; among the branches, only case 61 sets IsService directly.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' Works on the caller's case in place: s is ByRef, so the edits reach the caller's variable
    ''' even if SoilCodeCase is a structure. LCASE is only read, never changed, and picks one
    ''' branch; a number outside 35 to 61 matches no branch, so only the tail at the end runs.
    ''' SetAlternativeGroundWater is consulted only in cases 35 to 43 and 61; cases 44 to 60 ignore
    ''' it.
    ''' </summary>
    Public Sub SetASCE7_SpecificCaseFactors(ByRef s As MOD_SoilCodes.SoilCodeCase, ByRef LCASE As Integer, ByVal SetAlternativeGroundWater As Boolean)
        Select Case LCASE
            ' Case 35 sets its pairs directly without the permanent-factor helper: both wind
            ' factors are zeroed, ice and snow get only a first value, and HasFloodFactor is not
            ' touched, so it keeps its entry value.
            Case 35
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(0.0, 0.0)
                s.FS_IC.SetValues(0.2, 0.0)
                s.FS_SNOW.SetValues(0.3, 0.0)
                s.FS_EH.SetValues(1.6, 0.9)
                s.FS_DeadLoad.SetValues(1.2, 0.9)
                ' With the alternative groundwater flag, both water factors and both FS_WA values
                ' are pinned to 1.0. The same block closes cases 36 to 43 and 61, always after the
                ' other assignments, so it overrides any FS_WA value set earlier in the branch.
                If SetAlternativeGroundWater Then
                    s.F_WaterDR = 1.0
                    s.F_WaterRES = 1.0
                    s.FS_WA.SetValues(1.0, 1.0)
                End If

            Case 36 'SERVICE DL + LL SNOW + WATER SOIL/WATER MARGINAL TRANSIENT
                ' Case 36 differs from case 35 by giving both wind factors 0.5 and snow a full 1.0
                ' as first values.
                s.FS_WL.SetValues(0.5, 0)
                s.FS_WS.SetValues(0.5, 0)
                s.FS_EH.SetValues(1.6, 0.9)
                s.FS_DeadLoad.SetValues(1.2, 0.9)
                s.FS_SNOW.SetValues(1.0, 0)
                If SetAlternativeGroundWater Then
                    s.F_WaterDR = 1.0
                    s.F_WaterRES = 1.0
                    s.FS_WA.SetValues(1.0, 1.0)
                End If


            Case 37 'SERVICE DL +  CORE LL SNOW + FLOOD  (NOTE3)
                ' The helper runs first so that the explicit SetValues calls below can override
                ' what it sets; the next line also reads its result.
                SetAASHTO_PermanentFactorsToValueASCE(s, 1.2, 0.9, 0.9, 1.6)
                ' FS_WA takes FS_DeadLoad.ValMax as the helper call left it, because FS_DeadLoad
                ' is only reassigned further down. Moving that reassignment above this line would
                ' change FS_WA. When the groundwater flag is set, FS_WA is replaced by 1.0 and 1.0
                ' anyway.
                s.FS_WA.SetValues(s.FS_DeadLoad.ValMax, 1.0)
                s.FS_WL.SetValues(1.0, 0.0)
                s.FS_WS.SetValues(1.0, 0.0)
                s.FS_IC.SetValues(1.0, 0.0)
                s.FS_SNOW.SetValues(0.3, 0.0)
                s.FS_EH.SetValues(1.6, 0.9)
                s.FS_DeadLoad.SetValues(1.2, 0.9)
                If SetAlternativeGroundWater Then
                    s.F_WaterDR = 1.0
                    s.F_WaterRES = 1.0
                    s.FS_WA.SetValues(1.0, 1.0)
                End If
                ' The flood flag and both flood pairs are set together; the coastal first value is
                ' twice the noncoastal one, 2.0 against 1.0.
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(2.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(1.0, 0.0)

            Case 38 'SERVICE DL +  CORE LL SNOW + FLOOD  (NOTE3)
                ' Case 38 repeats case 37 except for the 0.9 first argument to the helper, a full
                ' snow factor of 1.0, and a dead load of 0.9 on both values.
                SetAASHTO_PermanentFactorsToValueASCE(s, 0.9, 0.9, 0.9, 1.6)
                s.FS_WA.SetValues(s.FS_DeadLoad.ValMax, 1.0)
                s.FS_WL.SetValues(1.0, 0.0)
                s.FS_WS.SetValues(1.0, 0.0)
                s.FS_IC.SetValues(1.0, 0.0)
                s.FS_SNOW.SetValues(1.0, 0.0)
                s.FS_EH.SetValues(1.6, 0.9)
                s.FS_DeadLoad.SetValues(0.9, 0.9)
                If SetAlternativeGroundWater Then
                    s.F_WaterDR = 1.0
                    s.F_WaterRES = 1.0
                    s.FS_WA.SetValues(1.0, 1.0)
                End If
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(2.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(1.0, 0.0)

            Case 39 'SERVICE DL +  ICE + FLOOD  (NOTE3)
                'NOTE THAT THIS CASE IN ASCE MOST LIKELY CONTAINS A WESTERN REGION SNOW THAT WE IGNORE....
                'IGNORING CORE SNOW LOADS
                SetAASHTO_PermanentFactorsToValueASCE(s, 1.2, 0.9, 0.9, 1.6)
                ' Same order as case 37: FS_WA reads the dead load maximum before FS_DeadLoad is
                ' set explicitly further down in this branch.
                s.FS_WA.SetValues(s.FS_DeadLoad.ValMax, 1.0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(2.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(1.0, 0.0)
                s.FS_WL.SetValues(1.0, 0.0)
                s.FS_WS.SetValues(1.0, 0.0)
                s.FS_SNOW.SetValues(0.3, 0.0)
                s.FS_EH.SetValues(1.6, 0.9)
                s.FS_DeadLoad.SetValues(1.2, 0.9)
                If SetAlternativeGroundWater Then
                    s.F_WaterDR = 1.0
                    s.F_WaterRES = 1.0
                    s.FS_WA.SetValues(1.0, 1.0)
                End If

            Case 40
                'NOTE THAT THIS CASE IN ASCE MOST LIKELY CONSIDERS FULL ICE LOADS (50 PSF)
                'WHICH IS NOT CONSISTENT WITH OTHER ICE LOADS COMING FROM AASHTO CODES
                SetAASHTO_PermanentFactorsToValueASCE(s, 0.9, 0.9, 0.9, 1.6)
                s.FS_WA.SetValues(s.FS_DeadLoad.ValMax, 1.0)
                'ADD FLOOD LOAD VARIABLES TO ADVISE ABOUT THE FLOOD COMPONENT
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(2.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(1.0, 0.0)
                s.FS_WL.SetValues(1.0, 0.0)
                s.FS_WS.SetValues(1.0, 0.0)
                s.FS_SNOW.SetValues(0.3, 0.0)
                s.FS_EH.SetValues(1.6, 0.9)
                ' Case 40 matches case 39 except for the 0.9 first argument to the helper and this
                ' 0.9 dead load maximum.
                s.FS_DeadLoad.SetValues(0.9, 0.9)
                If SetAlternativeGroundWater Then
                    s.F_WaterDR = 1.0
                    s.F_WaterRES = 1.0
                    s.FS_WA.SetValues(1.0, 1.0)
                End If

            Case 41
                SetAASHTO_PermanentFactorsToValueASCE(s, 1.2, 0.9, 0.9, 1.6)
                s.FS_WL.SetValues(0, 0)
                s.FS_WS.SetValues(0, 0)
                s.FS_IC.SetValues(0, 0)
                s.FS_SNOW.SetValues(0.15, 0)
                s.FS_EH.SetValues(1.6, 0.9)
                s.FS_DeadLoad.SetValues(1.2, 0.9)
                ' Cases 41 and 42 carry an earthquake factor. The FS_EQ pair gets 1.0 as its first
                ' value, and F_EQ is set to the same 1.0 by hand rather than copied from ValMax as
                ' in cases 58 to 60.
                s.FS_EQ.SetValues(1.0, 0.0)
                s.F_EQ = 1.0
                If SetAlternativeGroundWater Then
                    s.F_WaterDR = 1.0
                    s.F_WaterRES = 1.0
                    s.FS_WA.SetValues(1.0, 1.0)
                End If

            Case 42
                SetAASHTO_PermanentFactorsToValueASCE(s, 1.2, 0.9, 0.9, 1.6)
                s.FS_WL.SetValues(0, 0)
                s.FS_WS.SetValues(0, 0)
                ' Compared with case 41, case 42 raises ice to 0.2 and snow to 0.3 and lowers the
                ' dead load maximum to 0.9.
                s.FS_IC.SetValues(0.2, 0)
                s.FS_SNOW.SetValues(0.3, 0)
                s.FS_EH.SetValues(1.6, 0.9)
                s.FS_DeadLoad.SetValues(0.9, 0.9)
                s.FS_EQ.SetValues(1.0, 0)
                s.F_EQ = 1.0
                If SetAlternativeGroundWater Then
                    s.F_WaterDR = 1.0
                    s.F_WaterRES = 1.0
                    s.FS_WA.SetValues(1.0, 1.0)
                End If

            Case 43
                SetAASHTO_PermanentFactorsToValueASCE(s, 1.2, 0.9, 0.9, 1.6)
                ' The transient helper is called with 0.5, and then CT and CV are set to 1.0 and
                ' FS_DriveActive to 1.6. Because these explicit values follow the helper, they are
                ' the ones that remain.
                SetAASHTO_TransientLoads(s, 0.5, 0.0)
                s.FS_WL.SetValues(0, 0)
                s.FS_WS.SetValues(0, 0)
                s.FS_IC.SetValues(0, 0)
                s.FS_SNOW.SetValues(0.15, 0)
                s.FS_CT.SetValues(1.0, 0.0)
                s.FS_CV.SetValues(1.0, 0.0)
                s.FS_EH.SetValues(1.6, 0.9)
                ' FS_DriveActive is a single number, not a pair, and is assigned only here and in
                ' case 61.
                s.FS_DriveActive = 1.6
                s.FS_DeadLoad.SetValues(1.2, 0.9)
                If SetAlternativeGroundWater Then
                    s.F_WaterDR = 1.0
                    s.F_WaterRES = 1.0
                    s.FS_WA.SetValues(1.0, 1.0)
                End If
            Case 44
                ' Cases 44 to 60 skip the permanent-factor helper. Dead load and EV therefore keep
                ' their entry values unless a branch sets them, as cases 55, 56, 57 and 60 do with
                ' 0.6 on both values.
                SetAASHTO_TransientLoads(s, 0.0, 0.0)
                s.FS_EQ.SetValues(0.0, 0.0)
                s.FS_SNOW.SetValues(0.0, 0.0)
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(0.0, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_SNOW.SetValues(0.0, 0.0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                s.FS_WV.SetValues(0.0, 0.0)
                ' Every transient factor is zeroed here, including both flood pairs, yet
                ' HasFloodFactor is still set to True.
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(0.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.0, 0.0)
                ' Math.Round to three places turns 1.6666666666666667 into 1.667, and that becomes
                ' FS_EH.ValMin while FS_EH's other value is left as it was. Cases 46, 48, 50, 51,
                ' 53 and 55 repeat these two lines; the other branches leave F_RES untouched.
                s.F_RES = Math.Round(1.6666666666666667, 3)
                s.FS_EH.ValMin = s.F_RES
            Case 45
                SetAASHTO_TransientLoads(s, 0.0, 0.0)
                s.FS_EQ.SetValues(0.0, 0.0)
                s.FS_SNOW.SetValues(0.0, 0.0)
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(0.0, 0.0)
                ' Case 45 is case 44 with ice at 0.7 and without the F_RES and FS_EH.ValMin step.
                s.FS_IC.SetValues(0.7, 0.0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                s.FS_WV.SetValues(0.0, 0.0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(0.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.0, 0.0)
            Case 46
                ' Cases 46 and 47 pass 1.0 to the transient helper instead of 0.0; apart from
                ' that, case 46 matches case 44 and case 47 matches case 45.
                SetAASHTO_TransientLoads(s, 1.0, 0.0)
                s.FS_EQ.SetValues(0.0, 0.0)
                s.FS_SNOW.SetValues(0.0, 0.0)
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(0.0, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                s.FS_WV.SetValues(0.0, 0.0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(0.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.0, 0.0)
                s.F_RES = Math.Round(1.6666666666666667, 3)
                s.FS_EH.ValMin = s.F_RES
            Case 47
                SetAASHTO_TransientLoads(s, 1.0, 0.0)
                s.FS_EQ.SetValues(0.0, 0.0)
                s.FS_SNOW.SetValues(0.0, 0.0)
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(0.0, 0.0)
                s.FS_IC.SetValues(0.7, 0.0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                s.FS_WV.SetValues(0.0, 0.0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(0.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.0, 0.0)
            Case 48
                ' Case 48 passes 0.7 to the helper and gives snow the same 0.7 as its first value.
                SetAASHTO_TransientLoads(s, 0.7, 0.0)
                s.FS_EQ.SetValues(0.0, 0.0)
                s.FS_SNOW.SetValues(0.7, 0)
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(0.0, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                s.FS_WV.SetValues(0.0, 0.0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(0.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.0, 0.0)
                s.F_RES = Math.Round(1.6666666666666667, 3)
                s.FS_EH.ValMin = s.F_RES
            Case 49
                ' Case 49 puts 0.7 on snow, both wind factors and ice, with a zero helper
                ' argument, and leaves F_RES alone.
                SetAASHTO_TransientLoads(s, 0.0, 0.0)
                s.FS_EQ.SetValues(0.0, 0.0)
                s.FS_SNOW.SetValues(0.7, 0.0)
                s.FS_WL.SetValues(0.7, 0.0)
                s.FS_WS.SetValues(0.7, 0.0)
                s.FS_IC.SetValues(0.7, 0.0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                s.FS_WV.SetValues(0.0, 0.0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(0.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.0, 0.0)
            Case 50
                SetAASHTO_TransientLoads(s, 0.75, 0.0)
                s.FS_EQ.SetValues(0.0, 0.0)
                ' 0.75 * 0.7 evaluates to 0.525; the 0.75 is the same value passed to the helper
                ' above.
                s.FS_SNOW.SetValues(0.75 * 0.7, 0.0)
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(0.0, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                s.FS_WV.SetValues(0.0, 0.0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(0.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.0, 0.0)
                s.F_RES = Math.Round(1.6666666666666667, 3)
                s.FS_EH.ValMin = s.F_RES
            Case 51 'CORRESPONDS TO L52 OF DAMWALL
                SetAASHTO_TransientLoads(s, 0.0, 0.0)
                s.FS_EQ.SetValues(0.0, 0.0)
                s.FS_SNOW.SetValues(0.0, 0.0)
                s.FS_WL.SetValues(0.6, 0.0)
                s.FS_WS.SetValues(0.6, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                s.FS_WV.SetValues(0.0, 0.0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(0.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.0, 0.0)
                s.F_RES = Math.Round(1.6666666666666667, 3)
                s.FS_EH.ValMin = s.F_RES
            Case 52
                SetAASHTO_TransientLoads(s, 0.0, 0.0)
                s.FS_EQ.SetValues(0.0, 0.0)
                s.FS_SNOW.SetValues(0.0, 0.0)
                s.FS_WL.SetValues(0.6, 0.0)
                s.FS_WS.SetValues(0.6, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                ' Case 52 adds a full WV factor and nonzero flood factors, coastal 1.5 and
                ' noncoastal 0.75, and has no F_RES step, unlike case 51.
                s.FS_WV.SetValues(1.0, 0.0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(1.5, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.75, 0.0)

            Case 53
                SetAASHTO_TransientLoads(s, 0.75, 0.0)
                s.FS_EQ.SetValues(0.0, 0.0)
                s.FS_SNOW.SetValues(0.75 * 0.7, 0.0)
                ' 0.75 * 0.6 evaluates to 0.45 for each wind factor, alongside 0.525 for snow.
                s.FS_WL.SetValues(0.75 * 0.6, 0.0)
                s.FS_WS.SetValues(0.75 * 0.6, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                s.FS_WV.SetValues(0.0, 0.0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(0.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.0, 0.0)
                s.F_RES = Math.Round(1.6666666666666667, 3)
                s.FS_EH.ValMin = s.F_RES

            ' Case 54 uses the same scaled snow and wind factors as case 53, but it finishes with
            ' nonzero flood factors and has no F_RES step.
            Case 54
                SetAASHTO_TransientLoads(s, 0.75, 0.0)
                s.FS_EQ.SetValues(0.0, 0.0)
                s.FS_SNOW.SetValues(0.75 * 0.7, 0.0)
                s.FS_WL.SetValues(0.75 * 0.6, 0.0)
                s.FS_WS.SetValues(0.75 * 0.6, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                s.FS_WV.SetValues(0.0, 0.0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(0.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.0, 0.0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(1.5, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.75, 0.0)

            Case 55

                SetAASHTO_TransientLoads(s, 0.0, 0)
                ' Dead load and EV get 0.6 on both values, so the minimum and maximum coincide for
                ' this combination.
                s.FS_DeadLoad.SetValues(0.6, 0.6)
                s.FS_EV.SetValues(0.6, 0.6)
                s.FS_EQ.SetValues(0.0, 0.0)
                s.FS_SNOW.SetValues(0.0, 0)
                s.FS_WL.SetValues(0.6, 0)
                s.FS_WS.SetValues(0.6, 0)
                s.FS_IC.SetValues(0.0, 0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                s.FS_WV.SetValues(1.0, 0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(0.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.0, 0.0)
                s.F_RES = Math.Round(1.6666666666666667, 3)
                s.FS_EH.ValMin = s.F_RES

            Case 56

                ' Case 56 is case 55 with coastal 1.5 and noncoastal 0.75 flood factors and no
                ' F_RES step.
                SetAASHTO_TransientLoads(s, 0.0, 0)
                s.FS_DeadLoad.SetValues(0.6, 0.6)
                s.FS_EV.SetValues(0.6, 0.6)
                s.FS_EQ.SetValues(0.0, 0.0)
                s.FS_SNOW.SetValues(0.0, 0)
                s.FS_WL.SetValues(0.6, 0)
                s.FS_WS.SetValues(0.6, 0)
                s.FS_IC.SetValues(0.0, 0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                s.FS_WV.SetValues(1.0, 0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(1.5, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.75, 0.0)

            Case 57

                SetAASHTO_TransientLoads(s, 0.0, 0.0)
                s.FS_DeadLoad.SetValues(0.6, 0.6)
                s.FS_EV.SetValues(0.6, 0.6)
                s.FS_EQ.SetValues(0.0, 0.0)
                s.FS_SNOW.SetValues(0.0, 0)
                ' Case 57 raises both wind factors and ice to 0.7 and keeps the 0.6 dead load and
                ' EV values of cases 55 and 56.
                s.FS_WL.SetValues(0.7, 0)
                s.FS_WS.SetValues(0.7, 0)
                s.FS_IC.SetValues(0.7, 0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                s.FS_WV.SetValues(1.0, 0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(0.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.0, 0.0)

            Case 58
                'ALLOWS NEGATIVE HYD.FORCES

                SetAASHTO_TransientLoads(s, 0.0, 0.0)
                s.FS_EQ.SetValues(0.7, 0.0)
                ' F_EQ reads FS_EQ.ValMax, so this line must stay after the FS_EQ call above;
                ' otherwise it would pick up the entry value.
                s.F_EQ = s.FS_EQ.ValMax
                s.FS_SNOW.SetValues(0.0, 0.0)
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(0.0, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                s.FS_WV.SetValues(0.0, 0.0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(0.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.0, 0.0)

            Case 59

                SetAASHTO_TransientLoads(s, 0.75, 0)
                s.FS_EQ.SetValues(0.525, 0.0)
                ' The same copy gives F_EQ 0.525 in case 59, while snow here is only 0.1.
                s.F_EQ = s.FS_EQ.ValMax
                s.FS_SNOW.SetValues(0.1, 0.0)
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(0.0, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                s.FS_WV.SetValues(0.0, 0.0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(0.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.0, 0.0)

            Case 60

                SetAASHTO_TransientLoads(s, 0.0, 0.0)
                s.FS_EQ.SetValues(0.7, 0.0)
                ' F_EQ is copied here from the 0.7 just set, so F_EQ and FS_EQ both end at 0.7.
                s.F_EQ = s.FS_EQ.ValMax
                ' Case 60 combines the 0.7 earthquake factor of case 58 with 0.6 dead load and EV
                ' values and a full WV factor.
                s.FS_DeadLoad.SetValues(0.6, 0.6)
                s.FS_EV.SetValues(0.6, 0.6)
                s.FS_SNOW.SetValues(0.0, 0)
                s.FS_WL.SetValues(0.0, 0)
                s.FS_WS.SetValues(0.0, 0)
                s.FS_IC.SetValues(0.0, 0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                s.FS_WV.SetValues(1.0, 0)
                s.HasFloodFactor = True
                s.FS_FLOOD_COASTAL.SetValues(0.0, 0.0)
                s.FS_FLOOD_NONCOASTAL.SetValues(0.0, 0.0)
            Case 61
                ' Case 61 repeats the assignments of case 43 but clears IsService first. Case 43
                ' leaves IsService as it came in, and that value decides what the tail below does.
                s.IsService = False
                SetAASHTO_PermanentFactorsToValueASCE(s, 1.2, 0.9, 0.9, 1.6)
                SetAASHTO_TransientLoads(s, 0.5, 0.0)
                s.FS_WL.SetValues(0, 0)
                s.FS_WS.SetValues(0, 0)
                s.FS_IC.SetValues(0, 0)
                s.FS_SNOW.SetValues(0.15, 0)
                s.FS_CT.SetValues(1.0, 0.0)
                s.FS_CV.SetValues(1.0, 0.0)
                s.FS_EH.SetValues(1.6, 0.9)
                s.FS_DriveActive = 1.6
                s.FS_DeadLoad.SetValues(1.2, 0.9)
                If SetAlternativeGroundWater Then
                    s.F_WaterDR = 1.0
                    s.F_WaterRES = 1.0
                    s.FS_WA.SetValues(1.0, 1.0)
                End If
        End Select

        '***FROM HERE ON OUR CODE SPECIFIC

        s.F_HYDgDST = 1.5
        ' F_HYDgDST and F_HYDgSTAB are assigned unconditionally after the Select, so any value a
        ' branch or helper left in them is discarded.
        s.F_HYDgSTAB = 1.0
        ' Non-service cases keep F_HYDgDST at 1.5 and F_HYDgSTAB at 1.0 and leave F_gSTAB and
        ' F_gDSTAB as they were. A service case resets F_HYDgDST to 1.0 and also forces both
        ' stability factors to 1.0.
        If s.IsService Then
            s.F_HYDgDST = 1.0
            s.F_HYDgSTAB = 1.0
            s.F_gSTAB = 1.0
            s.F_gDSTAB = 1.0
        End If
    End Sub

End Module
End Namespace
