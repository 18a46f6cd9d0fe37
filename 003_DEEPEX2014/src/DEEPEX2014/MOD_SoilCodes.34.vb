' Turns a load-case number into a full set of load factors on one SoilCodeCase record, which the
' caller then uses as the named load group. Each factored branch first lets two shared helpers
' spread a base value over the record and then sets single factors one by one. Each
' allowable-stress branch instead passes a fixed pattern of eleven numbers to SetAREMAGROUP_I_ASD
' and may then set an overstress allowance. The record is always worked on in the same order:
' seismic reset, then the group branch, then the dead-load minimum. Each later step can overwrite
' what an earlier one wrote.
Option Strict Off
Option Explicit On
Imports System.Math


Namespace DEEPEX2014
Partial Module MOD_SoilCodes
    ''' <summary>
    ''' Fills s for the load group chosen by LCASE. Values 25-34 are factored groups and 62-70 are
    ''' allowable-stress groups. Any other value changes only the seismic factors and the dead-load
    ''' minimum, and leaves the rest of s as it was.
    ''' </summary>
    Public Sub SetAREMALRFDLOADS(ByRef s As SoilCodeCase, ByRef LCASE As Integer)
        ' Seismic is cleared before the Select so that only GROUP VII (case 32) carries a seismic
        ' factor. Every other group, and any unmatched LCASE, leaves F_EQ and FS_EQ at zero.
        s.F_EQ = 0
        s.FS_EQ.SetValues(0.0, 0.0)
        ' s is ByRef, so every assignment in the branches below reaches the caller's record even
        ' if SoilCodeCase is a value type. LCASE is also ByRef, but it is only read here.
        Select Case LCASE
            ' Cases 25 to 34 all have the same shape: transient helper, permanent helper, explicit
            ' overrides, stability factors, then the two global-multiplier fields. Reading a case
            ' line by line against its neighbours is the quickest way to see what sets one group
            ' apart.
            Case 25
                s.Name = "GROUP I"
                ' 2.3333333333333335 is the double nearest 7/3. The same literal is repeated below
                ' for BR, CT, CV, CR and both crane loads, so a change here must be made in all of
                ' them to keep the group consistent.
                SetAASHTO_TransientLoads(s, 2.3333333333333335, 0.0)

                ' The helper calls run first. Any of these fields they set is overwritten by the
                ' explicit SetValues lines that follow, so those lines decide the final factors.
                SetAASHTO_PermanentfactorsToValue(s, 1.4)
                ' FS_CE follows the group factor in I, IA, III, IV and VI, and is zero in II, V,
                ' VII, VIII and IX.
                s.FS_CE.SetValues(1.4, 0.0)
                s.FS_EH.SetValues(1.4, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                ' WA takes the group factor as its first value and 1.0 as its second. WA, and EQ
                ' in GROUP VII, are the only factors whose second value is ever nonzero. In III,
                ' IV and VI, WA is zero in both values.
                s.FS_WA.SetValues(1.4, 1.0)
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(0.0, 0.0)

                s.FS_BR.SetValues(2.3333333333333335, 0.0)
                s.FS_CT.SetValues(2.3333333333333335, 0.0)
                s.FS_CV.SetValues(2.3333333333333335, 0.0)
                s.FS_CR.SetValues(2.3333333333333335, 0.0)
                ' CR and the two crane factors carry the same value in every factored group,
                ' including IX, where they take 1.4 against a 1.2 base.
                s.FS_CRANE_DL.SetValues(2.3333333333333335, 0.0)
                s.FS_CRANE_LL.SetValues(2.3333333333333335, 0.0)
                ' TG, TU, TH, PS and SH stay zero here. Only IV, V and VI turn all five on, and
                ' III turns on SH alone.
                s.FS_TG.SetValues(0.0, 0.0)
                s.FS_TU.SetValues(0.0, 0.0)
                s.FS_TH.SetValues(0.0, 0.0)
                s.FS_PS.SetValues(0.0, 0.0)
                s.FS_SH.SetValues(0.0, 0.0)

                ' FS_IC is set twice in each factored case, and the later assignment is the one
                ' that stays. VIII and IX put their nonzero values at this later position.
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_ICA.SetValues(0.0, 0.0)
                ' F_gSTAB stays 1.0 in every factored group. Only F_gDSTAB, F_DriveEarth and
                ' F_WaterDR follow the group factor, for example 1.8 in GROUP IA.
                s.F_gSTAB = 1.0
                s.F_gDSTAB = 1.4
                s.F_DriveEarth = 1.4
                s.F_WaterDR = 1.4

                ' Every factored group sets these two fields. The allowable-stress cases do not,
                ' so for them the values come from SetAREMAGROUP_I_ASD or stay as s held them.
                s.UseGlobalMultiplierInParatie = True
                s.FEM_GlobalMultiplierMode = 0
            Case 26
                s.Name = "GROUP IA"
                ' GROUP IA uses 1.8 throughout. Leaving aside F_gSTAB, the second value of WA and
                ' the factors set to zero, every factor set in this case equals 1.8.
                SetAASHTO_TransientLoads(s, 1.8, 0.0)

                SetAASHTO_PermanentfactorsToValue(s, 1.8)
                s.FS_CE.SetValues(1.8, 0.0)
                s.FS_EH.SetValues(1.8, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_WA.SetValues(1.8, 1.0)
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(0.0, 0.0)

                s.FS_BR.SetValues(1.8, 0.0)
                s.FS_CT.SetValues(1.8, 0.0)
                s.FS_CV.SetValues(1.8, 0.0)
                s.FS_CR.SetValues(1.8, 0.0)
                s.FS_CRANE_DL.SetValues(1.8, 0.0)
                s.FS_CRANE_LL.SetValues(1.8, 0.0)
                s.FS_TG.SetValues(0.0, 0.0)
                s.FS_TU.SetValues(0.0, 0.0)
                s.FS_TH.SetValues(0.0, 0.0)
                s.FS_PS.SetValues(0.0, 0.0)
                s.FS_SH.SetValues(0.0, 0.0)


                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_ICA.SetValues(0.0, 0.0)
                s.F_gSTAB = 1.0
                s.F_gDSTAB = 1.8
                s.F_DriveEarth = 1.8
                s.F_WaterDR = 1.8

                s.UseGlobalMultiplierInParatie = True
                s.FEM_GlobalMultiplierMode = 0
            Case 27
                s.Name = "GROUP II"
                SetAASHTO_TransientLoads(s, 1.4, 0.0)

                SetAASHTO_PermanentfactorsToValue(s, 1.4)
                ' GROUP II sets CE to zero and gives WA 1.0 rather than the group factor, while WS
                ' takes the full 1.4. GROUP V repeats this pattern and also turns on the five
                ' thermal and shrinkage factors.
                s.FS_CE.SetValues(0.0, 0.0)
                s.FS_EH.SetValues(1.4, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_WA.SetValues(1.0, 1.0)
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(1.4, 0.0)

                s.FS_BR.SetValues(1.4, 0.0)
                s.FS_CT.SetValues(1.4, 0.0)
                s.FS_CV.SetValues(1.4, 0.0)
                s.FS_CR.SetValues(1.4, 0.0)
                s.FS_CRANE_DL.SetValues(1.4, 0.0)
                s.FS_CRANE_LL.SetValues(1.4, 0.0)
                s.FS_TG.SetValues(0.0, 0.0)
                s.FS_TU.SetValues(0.0, 0.0)
                s.FS_TH.SetValues(0.0, 0.0)
                s.FS_PS.SetValues(0.0, 0.0)
                s.FS_SH.SetValues(0.0, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_ICA.SetValues(0.0, 0.0)

                s.F_gSTAB = 1.0
                s.F_gDSTAB = 1.4
                s.F_DriveEarth = 1.4
                s.F_WaterDR = 1.4

                s.UseGlobalMultiplierInParatie = True
                s.FEM_GlobalMultiplierMode = 0
            Case 28
                s.Name = "GROUP III"
                SetAASHTO_TransientLoads(s, 1.4, 0.0)

                SetAASHTO_PermanentfactorsToValue(s, 1.4)
                s.FS_CE.SetValues(1.4, 0.0)
                s.FS_EH.SetValues(1.4, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_WA.SetValues(0.0, 0.0)
                s.FS_WL.SetValues(1.4, 0.0)
                ' WS at 0.5 together with WL at 1.4 appears only in III and VI. VI differs from
                ' III by also turning on TG, TU, TH and PS.
                s.FS_WS.SetValues(0.5, 0.0)

                s.FS_BR.SetValues(1.4, 0.0)
                s.FS_CT.SetValues(1.4, 0.0)
                s.FS_CV.SetValues(1.4, 0.0)
                s.FS_CR.SetValues(1.4, 0.0)
                s.FS_CRANE_DL.SetValues(1.4, 0.0)
                s.FS_CRANE_LL.SetValues(1.4, 0.0)
                s.FS_TG.SetValues(0.0, 0.0)
                s.FS_TU.SetValues(0.0, 0.0)
                s.FS_TH.SetValues(0.0, 0.0)
                s.FS_PS.SetValues(0.0, 0.0)
                s.FS_SH.SetValues(1.4, 0.0)

                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_ICA.SetValues(0.0, 0.0)
                s.F_gSTAB = 1.0
                s.F_gDSTAB = 1.4
                s.F_DriveEarth = 1.4
                ' F_WaterDR is 1.0 here, as in groups IV, VI and VII. In groups I, IA, II, V, VIII
                ' and IX it follows the group factor instead.
                s.F_WaterDR = 1.0

                s.UseGlobalMultiplierInParatie = True
                s.FEM_GlobalMultiplierMode = 0
            Case 29
                s.Name = "GROUP IV"
                SetAASHTO_TransientLoads(s, 1.4, 0.0)

                SetAASHTO_PermanentfactorsToValue(s, 1.4)
                s.FS_CE.SetValues(1.4, 0.0)
                s.FS_EH.SetValues(1.4, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_WA.SetValues(0.0, 0.0)
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(0.0, 0.0)

                ' GROUP IV sets BR to zero but keeps CT, CV, CR and both crane factors at 1.4. VII
                ' also sets BR to zero, and sets CT and CV to zero as well.
                s.FS_BR.SetValues(0.0, 0.0)
                s.FS_CT.SetValues(1.4, 0.0)
                s.FS_CV.SetValues(1.4, 0.0)
                s.FS_CR.SetValues(1.4, 0.0)
                s.FS_CRANE_DL.SetValues(1.4, 0.0)
                s.FS_CRANE_LL.SetValues(1.4, 0.0)
                s.FS_TG.SetValues(1.4, 0.0)
                s.FS_TU.SetValues(1.4, 0.0)
                s.FS_TH.SetValues(1.4, 0.0)
                s.FS_PS.SetValues(1.4, 0.0)
                s.FS_SH.SetValues(1.4, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_ICA.SetValues(0.0, 0.0)
                s.F_gSTAB = 1.0
                s.F_gDSTAB = 1.4
                s.F_DriveEarth = 1.4
                s.F_WaterDR = 1.0

                s.UseGlobalMultiplierInParatie = True
                s.FEM_GlobalMultiplierMode = 0
            Case 30
                s.Name = "GROUP V"
                SetAASHTO_TransientLoads(s, 1.4, 0.0)

                SetAASHTO_PermanentfactorsToValue(s, 1.4)
                s.FS_CE.SetValues(0.0, 0.0)
                s.FS_EH.SetValues(1.4, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_WA.SetValues(1.0, 1.0)
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(1.4, 0.0)

                s.FS_BR.SetValues(1.4, 0.0)
                s.FS_CT.SetValues(1.4, 0.0)
                s.FS_CV.SetValues(1.4, 0.0)
                s.FS_CR.SetValues(1.4, 0.0)
                s.FS_CRANE_DL.SetValues(1.4, 0.0)
                s.FS_CRANE_LL.SetValues(1.4, 0.0)
                s.FS_TG.SetValues(1.4, 0.0)
                s.FS_TU.SetValues(1.4, 0.0)
                s.FS_TH.SetValues(1.4, 0.0)
                s.FS_PS.SetValues(1.4, 0.0)
                s.FS_SH.SetValues(1.4, 0.0)

                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_ICA.SetValues(0.0, 0.0)
                s.F_gSTAB = 1.0
                s.F_gDSTAB = 1.4
                s.F_DriveEarth = 1.4
                s.F_WaterDR = 1.4

                s.UseGlobalMultiplierInParatie = True
                s.FEM_GlobalMultiplierMode = 0
            Case 31
                s.Name = "GROUP VI"

                ' Unlike every other factored case, GROUP VI does not call
                ' SetAASHTO_TransientLoads. Any field that only that helper would set therefore
                ' keeps whatever value s held before this call.
                SetAASHTO_PermanentfactorsToValue(s, 1.4)
                s.FS_CE.SetValues(1.4, 0.0)
                s.FS_EH.SetValues(1.4, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_WA.SetValues(0.0, 0.0)
                s.FS_WL.SetValues(1.4, 0.0)
                s.FS_WS.SetValues(0.5, 0.0)

                s.FS_BR.SetValues(1.4, 0.0)
                s.FS_CT.SetValues(1.4, 0.0)
                s.FS_CV.SetValues(1.4, 0.0)
                s.FS_CR.SetValues(1.4, 0.0)
                s.FS_CRANE_DL.SetValues(1.4, 0.0)
                s.FS_CRANE_LL.SetValues(1.4, 0.0)
                s.FS_TG.SetValues(1.4, 0.0)
                s.FS_TU.SetValues(1.4, 0.0)
                s.FS_TH.SetValues(1.4, 0.0)
                s.FS_PS.SetValues(1.4, 0.0)
                s.FS_SH.SetValues(1.4, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_ICA.SetValues(0.0, 0.0)
                s.F_gSTAB = 1.0
                s.F_gDSTAB = 1.4
                s.F_DriveEarth = 1.4
                s.F_WaterDR = 1.0

                s.UseGlobalMultiplierInParatie = True
                s.FEM_GlobalMultiplierMode = 0
            Case 32
                s.Name = "GROUP VII"
                SetAASHTO_TransientLoads(s, 1.0, 0.0)

                SetAASHTO_PermanentfactorsToValue(s, 1.0)
                s.FS_CE.SetValues(0.0, 0.0)
                s.FS_EH.SetValues(1.0, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_WA.SetValues(1.0, 1.0)
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(0.0, 0.0)
                ' GROUP VII is the only group with a nonzero seismic factor, and every other
                ' factor it turns on is 1.0.
                s.FS_EQ.SetValues(1.0, 1.0)
                s.F_EQ = 1.0

                s.FS_BR.SetValues(0.0, 0.0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                ' Of the transient factors, only CR and the two crane factors stay on in GROUP
                ' VII, each at 1.0.
                s.FS_CR.SetValues(1.0, 0.0)
                s.FS_CRANE_DL.SetValues(1.0, 0.0)
                s.FS_CRANE_LL.SetValues(1.0, 0.0)
                s.FS_TG.SetValues(0.0, 0.0)
                s.FS_TU.SetValues(0.0, 0.0)
                s.FS_TH.SetValues(0.0, 0.0)
                s.FS_PS.SetValues(0.0, 0.0)
                s.FS_SH.SetValues(0.0, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_ICA.SetValues(0.0, 0.0)
                s.F_gSTAB = 1.0
                ' GROUP VII is the only factored case where F_gDSTAB equals F_gSTAB, both being
                ' 1.0.
                s.F_gDSTAB = 1.0
                s.F_DriveEarth = 1.0
                s.F_WaterDR = 1.0

                s.UseGlobalMultiplierInParatie = True
                s.FEM_GlobalMultiplierMode = 0
            Case 33
                s.Name = "GROUP VIII"
                SetAASHTO_TransientLoads(s, 1.4, 0.0)

                SetAASHTO_PermanentfactorsToValue(s, 1.4)
                s.FS_CE.SetValues(0.0, 0.0)
                s.FS_EH.SetValues(1.4, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_WA.SetValues(1.4, 1.0)
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(0.0, 0.0)

                s.FS_BR.SetValues(1.4, 0.0)
                s.FS_CT.SetValues(1.4, 0.0)
                s.FS_CV.SetValues(1.4, 0.0)
                s.FS_CR.SetValues(1.4, 0.0)
                s.FS_CRANE_DL.SetValues(1.4, 0.0)
                s.FS_CRANE_LL.SetValues(1.4, 0.0)
                s.FS_TG.SetValues(0.0, 0.0)
                s.FS_TU.SetValues(0.0, 0.0)
                s.FS_TH.SetValues(0.0, 0.0)
                s.FS_PS.SetValues(0.0, 0.0)
                s.FS_SH.SetValues(0.0, 0.0)


                ' These lines replace the zero that FS_IC received earlier, so GROUP VIII ends
                ' with IC and ICA at 1.4. IX does the same at 1.2, and no other group turns these
                ' two on.
                s.FS_IC.SetValues(1.4, 0.0)
                s.FS_ICA.SetValues(1.4, 0.0)
                s.F_gSTAB = 1.0
                s.F_gDSTAB = 1.4
                s.F_DriveEarth = 1.4
                s.F_WaterDR = 1.4

                s.UseGlobalMultiplierInParatie = True
                s.FEM_GlobalMultiplierMode = 0
            Case 34
                s.Name = "GROUP IX"
                SetAASHTO_TransientLoads(s, 1.2, 0.0)

                SetAASHTO_PermanentfactorsToValue(s, 1.2)
                s.FS_CE.SetValues(0.0, 0.0)
                s.FS_EH.SetValues(1.2, 0.0)
                s.FS_IC.SetValues(0.0, 0.0)
                s.FS_WA.SetValues(1.2, 1.0)
                s.FS_WL.SetValues(0.0, 0.0)
                s.FS_WS.SetValues(1.2, 0.0)

                s.FS_BR.SetValues(1.2, 0.0)
                s.FS_CT.SetValues(0.0, 0.0)
                s.FS_CV.SetValues(0.0, 0.0)
                ' The base factor for GROUP IX is 1.2, yet CR and both crane factors take 1.4.
                ' These three are therefore not tied to the value passed to the helpers.
                s.FS_CR.SetValues(1.4, 0.0)
                s.FS_CRANE_DL.SetValues(1.4, 0.0)
                s.FS_CRANE_LL.SetValues(1.4, 0.0)
                s.FS_TG.SetValues(0.0, 0.0)
                s.FS_TU.SetValues(0.0, 0.0)
                s.FS_TH.SetValues(0.0, 0.0)
                s.FS_PS.SetValues(0.0, 0.0)
                s.FS_SH.SetValues(0.0, 0.0)
                s.FS_IC.SetValues(1.2, 0.0)

                s.FS_ICA.SetValues(1.2, 0.0)

                s.F_gSTAB = 1.0
                s.F_gDSTAB = 1.2
                s.F_DriveEarth = 1.2
                s.F_WaterDR = 1.2

                s.UseGlobalMultiplierInParatie = True
                s.FEM_GlobalMultiplierMode = 0
            ' The ASD cases set only Name, the helper arguments and the two overstress fields.
            ' F_gSTAB, F_gDSTAB, F_DriveEarth and F_WaterDR therefore hold whatever
            ' SetAREMAGROUP_I_ASD or the incoming s gives them.
            Case 62 'ASD COMBINATIONS
                ' Case 62 is the only ASD case that sets neither HasOverstress nor Overstress.
                ' Both come from the helper or keep the values s already held.
                s.Name = "AREMA I-ASD: D+L+I+CF+E+B+SF"

                ' Every ASD call passes 1 as the fifth argument and 0 as the last. Cases 65 and 68
                ' are variations of this pattern: 65 changes only the seventh argument to 1, and
                ' 68 changes only the ninth.
                SetAREMAGROUP_I_ASD(s, 0, 0, 1, 0, 1, 0, 0, 1, 0, 0, 0)
            Case 63
                s.Name = "AREMA II-ASD: D+E+B+SF+W"

                ' Cases 66, 69 and 70 are variations of this pattern: 66 sets the seventh argument
                ' to 1, 69 sets the ninth, and 70 sets the fourth.
                SetAREMAGROUP_I_ASD(s, 1, 0, 0, 0, 1, 0, 0, 0, 0, 0, 0)
                ' These are set after SetAREMAGROUP_I_ASD so the call cannot replace them. The
                ' allowed overstress rises with the group: 1.25 for II to IV, 1.4 for V to VIII,
                ' and 1.5 for IX.
                s.HasOverstress = True
                s.Overstress = 1.25
            Case 64
                s.Name = "AREMA III-ASD: Group I+ 0.5W+WL+LF+F"

                ' This pattern differs from case 62 in four places: the first argument becomes
                ' 0.5, and the second, sixth and tenth become 1. Case 67 repeats it with the
                ' seventh argument also set to 1.
                SetAREMAGROUP_I_ASD(s, 0.5, 1, 1, 0, 1, 1, 0, 1, 0, 1, 0)
                s.HasOverstress = True
                s.Overstress = 1.25
            Case 65
                s.Name = "AREMA IV-ASD: Group I+OF"

                SetAREMAGROUP_I_ASD(s, 0, 0, 1, 0, 1, 0, 1, 1, 0, 0, 0)
                s.HasOverstress = True
                s.Overstress = 1.25
            Case 66
                s.Name = "AREMA V-ASD: Group II+OF"

                SetAREMAGROUP_I_ASD(s, 1, 0, 0, 0, 1, 0, 1, 0, 0, 0, 0)
                s.HasOverstress = True
                s.Overstress = 1.4
            Case 67
                s.Name = "AREMA VI-ASD: Group III+OF"
                SetAREMAGROUP_I_ASD(s, 0.5, 1, 1, 0, 1, 1, 1, 1, 0, 1, 0)
                s.HasOverstress = True
                s.Overstress = 1.4

            Case 68
                s.Name = "AREMA VII-ASD: Group I+ICE"

                SetAREMAGROUP_I_ASD(s, 0, 0, 1, 0, 1, 0, 0, 1, 1, 0, 0)
                s.HasOverstress = True
                s.Overstress = 1.4
            Case 69
                s.Name = "AREMA VIII-ASD: Group II+ICE"

                SetAREMAGROUP_I_ASD(s, 1, 0, 0, 0, 1, 0, 0, 0, 1, 0, 0)
                s.HasOverstress = True
                s.Overstress = 1.4
            Case 70
                s.Name = "AREMA IX-ASD: D+E+B+SF+CV"

                SetAREMAGROUP_I_ASD(s, 1, 0, 0, 1, 1, 0, 0, 0, 0, 0, 0)
                s.HasOverstress = True
                s.Overstress = 1.5
        End Select
        ' This runs after the Select for every LCASE, including values no case matches. The
        ' dead-load minimum therefore always ends at 1.0, whatever a case or its helper set before
        ' it.
        s.FS_DeadLoad.ValMin = 1.0
    End Sub



End Module
End Namespace
