Namespace DEEPEX2014
Partial Module MOD_PARATIE

#Region "New 4/28/23 Functions to add strings for a soil"

    ''' <summary>
    ''' This returns the strength line for one soil layer, either Resistance or Clay, preceded by
    ''' comment lines starting with an asterisk. For clay, Su may be replaced by a profile value
    ''' sampled for the layer.
    ''' </summary>
    Public Function PAR_ADD_SOILstrength(ByRef SL As Soil, ByVal MyU As Integer,
                                         ByVal tempCODE0 As MOD_SoilCodes.SoilCodeCase, ByVal UseTempCode0 As Boolean,
                                         ByRef MyI As ProjectInformation, ByRef ST0 As Stage, ByRef MyWi As WallInstance, ByRef MyB As Boring, ByRef DS As DesignSection, ByRef iLayer As Integer,
                                         ByRef SUPROFS As List(Of SuProfile)) As String

        'Purpose is to add the required strength parameter(s) for any type of soil to the paratie file
        'Clay layers may be specified by comparison with a default stage, or everything may be ignored and the base parameters used

        Dim OUT As String = ""

        'Base iundrained clay type on SL.IsUndrained to account for modulus edit version 22
        Dim iUnDrained As Integer = -1
        ' UC is 1000 unless MyU is 2 or more, in which case the project conversion is used. Both c
        ' and Su are divided by it.
        Dim UC As Double = 1000
        If MyU >= 2 Then UC = MyI.ConvC

        ' SoilType 1 is treated as clay. Every other type writes a single Resistance line of c,
        ' FR, KaP and KpP.
        If SL.SoilType <> 1 Then
            If SL.UseParatieResistance = False Then

                'Scaling for Paratie here is from the base parameters for non-clays
                OUT &= "*Set User Specified Default KaP, KpP for non-clay layers" & vbCrLf

                OUT &= "Resistance " & SL.c / UC & " " & SL.FR & " " & Math.Round(SL.KaP, 3) & " " & Math.Round(SL.KpP, 3) & vbCrLf
            Else
                OUT &= "*Non-clay KaP & KpP set to zero designates that both Ka & Kp are calculated within Paratie" & vbCrLf

                ' Writing KaP and KpP as 0 tells the engine to compute Ka and Kp itself.
                OUT &= "Resistance " & SL.c / UC & " " & SL.FR & " " & 0 & " " & 0 & vbCrLf
            End If

        Else
            'modified 7/26/24 to fix bug with SL.IsUndrained that overrides user input data 
            'Clay layer.... Establish UND with SL.IsUndrained (introduced with edits for modulus version 22 but not used until this version)
            If SL.IsUndrained = True Then iUnDrained = 1 Else iUnDrained = 0

            ' Base parameters are used when no stage code is passed or when the soil is excluded
            ' from variation. Otherwise the stage factors below are applied.
            If UseTempCode0 = False Or SL.UseInVariation = False Then

                'its clay and we define Eu based on base parameters rather than global stage 1 code

                Dim Eu As Double = SL.Eu
                Dim Kwu As Double = SL.Kwu

                ' SimpleClayType 0 always writes Kwu as 0 and falls back to E when Eu is empty.
                If SL.SimpleClayType = 0 Then
                    'For the type UND0, we give Eu a Value if it does not have a value. We give KWU zero value.
                    Kwu = 0
                    If Eu = 0 Then
                        'try to set a Value of Eu:
                        Eu = SL.E
                    End If
                End If

                ' SimpleClayType 1 zeroes Eu. The check below then still replaces it with E when
                ' Kwu is also 0.
                If SL.SimpleClayType = 1 Then
                    'For the type UND1, we give Eu zero value.
                    Eu = 0
                End If

                ' This guarantees that at least one undrained stiffness value is non-zero whenever
                ' E is non-zero.
                If Eu = 0 And Kwu = 0 Then
                    'try to set a value of Eu:
                    Eu = SL.E
                End If

                OUT &= "*Set User Specified Default KaP, KpP for clay type soil" & vbCrLf
                OUT &= "* Base parameters: UND=1 FRcv= " & Math.Round(SL.FRcv, 3) & ", KaCV= " & Math.Round(SL.KaCV, 3) & ", KpCV= " & Math.Round(SL.KpCV, 3) & ", FRpeak= " & Math.Round(SL.FRpeak, 3) & ", KaP= " & Math.Round(SL.KaP, 3) & ", KpP= " & Math.Round(SL.KpP, 3) & "Su= " & Math.Round(SL.Su / UC, 3) & vbCrLf

                'Base parameters single value  Su
                Dim Sulocal As Double = SL.Su

                'Check if we can override the SL.Su with Su profile calc: ' Add check for a Su profile:

                If DS.SuProfileTags.Count > 0 Then
                    'Only do seek record below if there is no elevation assignment and there is an eval below  check here elevation assignment etc
                    If SUPROFS.Count > 0 Then


                        'we cannot assume the su at the one point X center is reflective of the entire ground. instead we assume for clay layers the SU is assumed constant in layer defined by 5 feet above bottom
                        'The most coservative is that the su may be lowest at the bottom of a clay layer. so assume we use at the bottom of clay minus comfortable vertical spacing with slope to productive layer
                        'setting above the productive soil has a problem of no spacing, 
                        '5 feet should be overly conservative, but we want to avoid capturing a clay seam above an alternate layer for making a seat
                        Dim ComfortableSpacingRule As Double = 5.0#
                        ' Unit systems above 1 use 1.0 instead of 5.0 as the offset below the
                        ' layer.
                        If DS.ProjectInfo.UnitSystem > 1 Then
                            ComfortableSpacingRule = 1.0#
                        End If
                        Dim LayerCount As Integer = MyB.MyLayers.Count - 1

                        Dim El0 As Double
                        ' LayerCount is the last index, not the count. The bottom layer, or any
                        ' layer when there are only two, is sampled ComfortableSpacingRule below
                        ' its EL. Any other layer is sampled at the midpoint between its EL and
                        ' the next layer's EL, for example EL 10 and 4 give 7. The condition
                        ' guarantees that iLayer + 1 exists in the else branch.
                        If iLayer = LayerCount Or LayerCount = 1 Then
                            'The layer is the lowest one so it should use the ComfortableSpacingRule 
                            El0 = MyB.MyLayers(iLayer).EL - ComfortableSpacingRule
                        Else
                            'The layer is not the bottom layer so we use the mid point until the next layer notching is fixed - this is all temporary fudged to avoid weird notching
                            El0 = 0.5 * (MyB.MyLayers(iLayer).EL + MyB.MyLayers(iLayer + 1).EL)
                        End If


                        'Return the SuProfile point corresponding most closely (as defined in above function) with the layer
                        Dim PointSU As MOD_SuProfile.SuProfilePoint = ModMain.ReturnSuProfilePointAtEL(SL, MyB.MyLayers(iLayer).LayerIndx, MyB, DS, El0, SUPROFS)

                        ' When no profile point is returned, the single base Su of the layer stays
                        ' in use.
                        If PointSU IsNot Nothing Then
                            'We got an average su over the length of the clay layer, the basic Su is set to be the average Su profile value over the clay layer height
                            Sulocal = PointSU.Su
                        End If

                    End If

                End If

                'Factor the strength if the wall is used in calculating earth pressure
                If ST0.UseWallKaC = True Or ST0.UseWallKpC = True Then
                    ' This is multiplicative on Su, for example an adhesion of 44 percent gives
                    ' sqrt(1.44) = 1.2. It applies only when the stage uses the wall in Ka or Kp.
                    Dim fAdhesionSu As Double = System.Math.Sqrt(1 + MyWi.adhesionPerSu / 100.0#)
                    Sulocal *= fAdhesionSu
                    OUT &= "* Su adjusted for vertical adhesion by f= SQRT(1+ adhesion percent/100)= " & Math.Round(fAdhesionSu, 3) & vbCrLf
                End If

                OUT &= "Clay " & iUnDrained & " " & SL.FRcv & " " & Math.Round(SL.KaCV, 3) & " " & Math.Round(SL.KpCV, 3) & " " & SL.FRpeak & " " & Math.Round(SL.KaP, 3) & " " & Math.Round(SL.KpP, 3) & " " & Math.Round(Sulocal / UC, 3) & " " & Eu & " " & Math.Round(Kwu, 3) & vbCrLf

            Else
                'it's clay and we are comparing to reference stage 1 code input that is numeric

                'modify all resistances

                Dim F_Su As Double
                Dim F_FR As Double
                Dim F_Drive As Double = 1.0#
                Dim F_STAB As Double = 1.0#
                Dim F_EQ As Double = 1.0#
                Dim F_LP As Double = 1.0#
                Dim F_LV As Double = 1.0#
                Dim F_ANCH_P As Double = 1.0#
                Dim F_ANCH_T As Double = 1.0#
                Dim F_gSTAB As Double
                Dim F_gDSTAB As Double
                Dim F_Res As Double = 1.0#
                Dim F_ResUsed As Double = 1.0#
                Dim F_DriveEarth As Double = 1.0#
                Dim OUTStrengthSTAGE As String = ""

                'modify strength parameters based on input defaults:

                F_FR = tempCODE0.F_Fr
                F_Su = tempCODE0.F_Su
                F_gDSTAB = tempCODE0.F_gDSTAB
                F_gSTAB = tempCODE0.F_gSTAB

                Dim FRpeak0 As Double = SL.FRpeak * Math.PI / 180
                Dim FRcv0 As Double = SL.FRcv * Math.PI / 180

                '# Modified version 22: we seek the Su profile to return the local Su instead of just using global layer average value using modified SL         
                Dim Su0 As Double = SL.Su

                'Check if we can override the SL.Su with Su profile calc: ' Add check for a Su profile:

                If DS.SuProfileTags.Count > 0 Then
                    'Only do seek record below if there is no elevation assignment and there is an eval below  check here elevation assignment etc
                    If SUPROFS.Count > 0 Then


                        'we cannot assume the su at the one point X center is reflective of the entire ground. instead we assume for clay layers the SU is assumed constant in layer defined by 5 feet above bottom
                        'The most coservative is that the su may be lowest at the bottom of a clay layer. so assume we use at the bottom of clay minus comfortable vertical spacing with slope to productive layer
                        'setting above the productive soil has a problem of no spacing, 
                        '5 feet should be overly conservative, but we want to avoid capturing a clay seam above an alternate layer for making a seat
                        Dim ComfortableSpacingRule As Double = 5.0#
                        If DS.ProjectInfo.UnitSystem > 1 Then
                            ComfortableSpacingRule = 1.0#
                        End If
                        Dim LayerCount As Integer = MyB.MyLayers.Count - 1

                        Dim El0 As Double
                        If iLayer = LayerCount Or LayerCount = 1 Then
                            'The layer is the lowest one so it should use the ComfortableSpacingRule 
                            El0 = MyB.MyLayers(iLayer).EL - ComfortableSpacingRule
                        Else
                            'The layer is not the bottom layer so we use the mid point until the next layer notching is fixed - this is all temporary fudged to avoid weird notching
                            El0 = 0.5 * (MyB.MyLayers(iLayer).EL + MyB.MyLayers(iLayer + 1).EL)
                        End If

                        'Return the SuProfile point corresponding most closely (as defined in above function) with the layer
                        Dim PointSU As MOD_SuProfile.SuProfilePoint = ModMain.ReturnSuProfilePointAtEL(SL, MyB.MyLayers(iLayer).LayerIndx, MyB, DS, El0, SUPROFS)

                        If PointSU IsNot Nothing Then
                            'We got an average su over the length of the clay layer, the basic Su is set to be the average Su profile value over the clay layer height

                            Su0 = PointSU.Su
                        End If

                    End If

                End If

                'the stage Su dropdown combo is a factor not resistance, so if the actual strength will be 2000psf, Default stage su input is .5, so new Su=.5*Su or note the input is 1/.5=2, su0/2. 
                Su0 /= F_Su
                ' Su0 has now been divided by the stage factor and by UC, for example 2000 / 1.25
                ' = 1600, then 1600 / 1000 = 1.6. The reduced friction angle on the next line uses
                ' the same kind of factoring on tan: FRpeak 30 with F_FR 1.25 gives ATAN(0.5774 /
                ' 1.25) = 24.79 deg.
                Su0 /= UC

                'F_FR is strength reduction code applied from default stage for Kp and Ka since strength reduction cannot be modified in future stages
                Dim iCALCBL As Double = Math.Round(Math.Atan(Math.Tan(FRpeak0) / F_FR) * 180 / Math.PI, 3)

                F_Su = tempCODE0.F_Su
                F_DriveEarth = tempCODE0.F_DriveEarth
                F_ResUsed = tempCODE0.F_RES
                F_Res = tempCODE0.F_RES

                ' When the global multiplier is used, these two factors are set to 1 so they are
                ' not applied twice. The notes still print the original tempCODE0 values.
                If tempCODE0.UseGlobalMultiplierInParatie = True Then
                    'Since these value are applied globally by computer we turn them off first then add them back in final combination loading as follows:
                    F_Res = 1.0
                    F_DriveEarth = 1.0

                End If

                ' This reciprocal only feeds the notes text. The K values are computed from F_Res.
                F_ResUsed = 1.0# / tempCODE0.F_RES

                F_STAB = tempCODE0.F_gSTAB
                F_LV = tempCODE0.F_LV
                F_LP = tempCODE0.F_LP
                F_EQ = tempCODE0.F_EQ
                F_ANCH_T = tempCODE0.F_ANCH_T
                F_ANCH_P = tempCODE0.F_ANCH_P

                Dim OUTNotes As String
                OUTNotes = "* Strength reduction code applied from default stage for Kp and Ka for this soil type. FS_Su = " & Math.Round(F_Su, 3) & vbCrLf
                OUTNotes &= "* Because Kp, Ka cannot be modified in future stages. FrCalc = ATAN(tan(FR)/FS)= ATAN[tan(FR)/" & Math.Round(F_FR, 3) & "]" & vbCrLf
                OUTNotes &= "* FS_FR = " & F_FR & ", FS_Su'= " & F_Su & vbCrLf
                OUTNotes &= "* Base Earth actions: Unfavorable FS_DriveEarth= " & Math.Round(tempCODE0.F_DriveEarth, 3) & ", Earth resistance Fearth.res= " & Math.Round(tempCODE0.F_RES, 3) & vbCrLf
                OUTNotes &= "* Base parameters: FRcv= " & Math.Round(SL.FRcv, 3) & ", KaCV= " & Math.Round(SL.KaCV, 3) & ", KpCV= " & Math.Round(SL.KpCV, 3) & ", FRpeak= " & Math.Round(SL.FRpeak, 3) & ", KaP= " & Math.Round(SL.KaP, 3) & ", KpP= " & Math.Round(SL.KpP, 3) & "Su= " & Math.Round(SL.Su / UC, 3) & vbCrLf
                OUTNotes &= "* Favorable Action Fgstab= " & Math.Round(F_gSTAB, 3) & ", Unfavorable Action FgDstab= " & Math.Round(F_gDSTAB, 3) & vbCrLf

                If tempCODE0.UseGlobalMultiplierInParatie = True Then
                    OUTNotes &= "*IMPORTANT: Strength adjustments FS_DriveEarth and FS_Resist not applied here because global results are multiplied at end by FS_DriveEarth" & vbCrLf 'Changed 4/15/2021 Version 19 
                    OUTStrengthSTAGE = OUTNotes & "* IMPORTANT: Used Unfavorable FS_DriveEarth= " & Math.Round(F_DriveEarth, 3) & ", Earth resistance Fearth.res= " & Math.Round(F_ResUsed, 3) & vbCrLf
                End If

                Dim FrCalcRad As Double = iCALCBL * Math.PI / 180
                Dim FRPCALCD As Double = Math.Round(SL.FRpeak, 3)

                Dim KpCALC As Double                'sets resistance side
                Dim EARTHSTRENGTHCACLC As Double
                Dim OUTCalc As String

                ' The ratio method scales the user KpP by Rankine Kp at the reduced angle over
                ' Rankine Kp at the base angle. For 24.79 against 30 deg this is 2.444 / 3.0 =
                ' 0.815, then divided by F_Res.
                If Auto_SoilKP_Caquot = False Then
                    'Non-Caquot ratio Rankine method. KpP passive defined ratio of Kp rankine with Kp' rankine
                    EARTHSTRENGTHCACLC = Math.Round((1 + Math.Sin(FrCalcRad)) / (1 - Math.Sin(FrCalcRad)) /
                    ((1 + Math.Sin(FRpeak0)) / (1 - Math.Sin(FRpeak0))), 4)

                    KpCALC = SL.KpP * EARTHSTRENGTHCACLC
                    KpCALC *= 1 / F_Res

                    OUTCalc = "*Calculate KpPcalc= (1/ Fres) x KpP x New Rankine Kp(" & iCALCBL & " deg) / Base Rankine Kp(" & FRPCALCD & " deg) = " & Math.Round(KpCALC, 3) & vbCrLf
                Else
                    'V11 SOLUTION METHOD AUTOCALCULATES KPP WITH CAQUOT RULES
                    Dim a01 As Double = 0
                    Dim B01 As Double = 0
                    Dim KACV01 As Boolean = True
                    Dim KP01 As Boolean = True
                    ' In the Caquot branch the table value replaces KpP entirely, so the user's
                    ' KpP is not used here. Only F_Res is applied on top of it.
                    EARTHSTRENGTHCACLC = Kp_ButteeTable(a01, B01, FrCalcRad, KACV01, KP01)
                    KpCALC = EARTHSTRENGTHCACLC

                    '1/F_Earthstrength is applied only to KpCalc
                    KpCALC *= 1 / F_Res
                    OUTCalc = "*AutoCalculate KpPcalc= (1 / Fres) x KpP Caquot (" & iCALCBL & " deg) = " & Math.Round(KpCALC, 3) & vbCrLf
                End If
                ' Kp is rounded to 4 places before being written, so small factor changes below
                ' that are lost.
                KpCALC = Math.Round(KpCALC, 4)

                ' Ka uses the inverse Rankine ratio, for example 0.409 / 0.333 = 1.227 for 24.79
                ' against 30 deg. It is multiplied by F_DriveEarth, not divided, because it is an
                ' unfavourable action.
                EARTHSTRENGTHCACLC = (1 - Math.Sin(FrCalcRad)) / (1 + Math.Sin(FrCalcRad)) /
                ((1 - Math.Sin(FRpeak0)) / (1 + Math.Sin(FRpeak0)))
                Dim KaCalc As Double
                KaCalc = SL.KaP * EARTHSTRENGTHCACLC * F_DriveEarth
                KaCalc = Math.Round(KaCalc, 4)

                OUTCalc &= "*Calculate KaPcalc=  FS_DriveEarth x KaP x New Rankine Ka(" & iCALCBL & " deg) / Base Rankine Ka(" & FRPCALCD & " deg) = " & Math.Round(KaCalc, 3) & vbCrLf


                '### FrCV as Paratie Variable
                'Derived Kac as Paratie variable
                'derived Kpc as Paratie variable
                'FrCalcCV = ATAN(TAN(FRcv0)/FS_Fr)* 180/PI
                Dim FRPCALC As Double = Math.Round(Math.Atan(Math.Tan(FRcv0) / F_FR) * 180 / Math.PI, 3)
                ' This holds the factored constant-volume angle converted to radians. It drives both
                ' the KpCV and KaCV ratios below.
                Dim FrCalcCVRad As Double = FRPCALC * Math.PI / 180
                Dim KpCacalcV As Double     'sets resistance side
                Dim KaCacalcV As Double

                If Auto_SoilKP_Caquot = False Then
                    '#ratio method
                    EARTHSTRENGTHCACLC = (1 + Math.Sin(FrCalcCVRad)) / (1 - Math.Sin(FrCalcCVRad)) /
                    ((1 + Math.Sin(FRcv0)) / (1 - Math.Sin(FRcv0)))
                    KpCacalcV = SL.KpCV * Math.Round(EARTHSTRENGTHCACLC, 4)
                    KpCacalcV *= 1 / F_Res

                    OUTCalc &= "*Calculate KpCVcalc= (1/ Fres) x KpCV x New Rankine Kp(" & FRPCALC & " deg) / Base Rankine Kp(" & SL.FRcv & " deg) = " & Math.Round(KpCacalcV, 3) & vbCrLf
                Else

                    Dim a01 As Double = 0.0#
                    Dim B01 As Double = 0.0#
                    Dim KACV01 As Boolean = True
                    Dim KP01 As Boolean = True
                    EARTHSTRENGTHCACLC = Kp_ButteeTable(a01, B01, FrCalcCVRad, KACV01, KP01)
                    KpCacalcV = EARTHSTRENGTHCACLC
                    KpCacalcV *= 1 / F_Res
                    OUTCalc &= "*AutoCalculate KpCVcalc= (1 / Fres) x KpCV Caquot (" & FrCalcCVRad & " = " & Math.Round(KpCacalcV, 3) & vbCrLf
                End If
                KpCacalcV = Math.Round(KpCacalcV, 4)


                EARTHSTRENGTHCACLC = (1 - Math.Sin(FrCalcCVRad)) / (1 + Math.Sin(FrCalcCVRad)) /
                ((1 - Math.Sin(FRcv0)) / (1 + Math.Sin(FRcv0)))
                ' The constant-volume Ka follows the same pattern as the peak Ka: the Rankine
                ' ratio at the reduced cv angle, times F_DriveEarth.
                KaCacalcV = SL.KaCV * EARTHSTRENGTHCACLC * F_DriveEarth '  UNFAVORABLE ACTS AS 1/F  NOT SOS

                KaCacalcV = Math.Round(KaCacalcV, 4)

                OUTCalc &= "*Calculate KaCVcalc= FS_DriveEarth x KaCV x New Rankine Ka(" & FrCalcRad & " deg) / Base Rankine Ka(" & FRPCALCD & " deg) = " & Math.Round(KaCacalcV, 3) & vbCrLf

                ' The notes and the calculation lines are added before the clay header and data
                ' line.
                OUT &= OUTNotes
                OUT &= OUTCalc

                Dim Eu As Double = SL.Eu
                Dim Kwu As Double = SL.Kwu


                If SL.SimpleClayType = 0 Then
                    'For the type UND0, we give Eu a Value if it does not have a Value. We give KWU zero Value.
                    Kwu = 0
                    If Eu = 0 Then
                        'try to set a Value of Eu:
                        Eu = SL.E
                    End If
                End If

                If SL.SimpleClayType = 1 Then
                    'For the type UND1, we give Eu zero Value. (OBSOLETE AS OF TYPE VERSION 17)
                    Eu = 0
                End If

                OUT &= "*Clay UND=1  FrCV  KaCV  KpCV   FRpeak KaPeak KpPeak  SU   EU   Kwu" & vbCrLf

                'Factor the strength if the wall is used in calculating earth pressure
                If ST0.UseWallKaC = True Or ST0.UseWallKpC = True Then
                    Dim fAdhesionSu As Double = System.Math.Sqrt(1 + MyWi.adhesionPerSu / 100.0#)
                    Su0 *= fAdhesionSu
                    OUT &= "* Su adjusted for vertical adhesion by f= SQRT(1+ adhesion percent/100)= " & Math.Round(fAdhesionSu, 3) & vbCrLf
                End If

                ' The field order must match the header line written above: FrCV, KaCV, KpCV,
                ' FRpeak, KaPeak, KpPeak, Su, Eu, Kwu. Su0 is already in output units at this
                ' point.
                OUT &= "Clay " & iUnDrained & " " & Math.Round(FRPCALC, 3) & " " & Math.Round(KaCacalcV, 4) & " " & Math.Round(KpCacalcV, 4) & " " & iCALCBL & " " & Math.Round(KaCalc, 4) & " " & Math.Round(KpCALC, 4) & " " & Math.Round(Su0, 4) & " " & Math.Round(Eu, 4) & " " & Math.Round(Kwu, 4) & vbCrLf


            End If

        End If

        Return OUT

    End Function

    ''' <summary>
    ''' This writes one stiffness line for the SpringType. SpringType 4 writes the same Young line
    ''' as 0. Any other SpringType returns Nothing, not an empty string.
    ''' </summary>
    Public Function PAR_ADD_SOILelastic(ByRef SL As Soil) As String

        'Here we make an elastic modulus line
        Dim OUT As String = ""
        Dim ESTRING As String = ""
        Select Case SL.SpringType
            Case 0
                ESTRING = "Young " & SL.E & " " & SL.E * SL.rEur
            Case 1, 3
                ESTRING = "Moduli " & SL.E & " " & SL.rEur & " " & SL.Coefv & " " & SL.Coefh & " " & SL.Pref & " " & SL.m
            Case 2
                ' The Winkler line uses the subgrade value F and its unload ratio rKur instead of
                ' E and rEur.
                ESTRING &= "Winkler " & SL.F & " " & SL.F * SL.rKur
            Case 4
                'assume HS for now so we work with the stage inputs here given stage even though it may contain HS for now.
                ESTRING = "Young " & SL.E & " " & SL.E * SL.rEur
        End Select
        If ESTRING <> "" Then

            OUT &= ESTRING & vbCrLf
            Return OUT
        Else
            Return Nothing
        End If

    End Function

#End Region

#Region "Write Section Properties to .pas file"

    ''' <summary>
    ''' Moduli are scaled by 1000 by default, by 144 when MyU is 1 (square inches per square foot),
    ''' and by ConvE when MyU is above 2. MyU 2 keeps 1000.
    ''' </summary>
    Public Function PAR_ADD_MAT(ByRef MyW As Wall, ByRef MyI As ProjectInformation, ByRef nW As String, ByVal MyU As Integer) As String
        Dim OUT As String = ""
        Dim US As Double = 1000
        If MyU = 1 Then US = 144.0#
        If MyU > 2 Then US = MyI.ConvE
        OUT = "mate " & nW & "_STEEL " & MyW.Esteel * US & vbCrLf
        OUT &= "mate " & nW & "_CONC " & MyW.Econc * US & vbCrLf
        Return OUT
    End Function

    Public Function PAR_GEN_SLAB(ByRef ename As String, ByRef SP As Support, ByRef SL As ConcreteSection, ByVal MyN As Integer, ByVal IgnoreInertia As Boolean, ByVal mat As String, ByVal Estandard As Double, ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByRef DS As DesignSection, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep) As String
        'create a command line string and return it giving the necessary parameters for a concrete or slab support in paratie

        'Ea = km.m^-2   (kPa)
        'ea = km.m^-3   (Kn/m.m)
        'h = m  (m)

        Dim aU1 As Double = 12 ^ 2
        Dim aU2 As Double = aU1 ^ 2
        If MyU = 2 Then
            aU1 = 100 ^ 2
            aU2 = aU1 ^ 2
        End If
        If MyU > 2 Then
            aU1 = 1 / (MyI.ConvDX ^ 2)
            aU2 = 1 / (MyI.ConvDX ^ 4)
        End If

        ' Inertia and area are given per unit wall length and brought to the standard modulus. For
        ' example, A = 288 with aU1 = 144, S = 4 and equal E gives 0.5 per unit length. A zero S
        ' gives Infinity or NaN in these Double divisions, not an exception.
        Dim i_ As Double = (SL.Ixx) / aU2 / SP.S * (SL.E / Estandard) 'Moy 20-12-2016

        Dim a As Double = (SL.A) / aU1 / SP.S * (SL.E / Estandard)

        'Adjust Moment Connectivity Based on Effective Percent  assuming only a portion of the slab carries bending moment to the sheeting
        i_ = i_ * (SP.MomentEffective / 100.0#)

        'allow user to define a stiffness adjustment factor
        Dim fSlabStiff As Double = SP.StiffAdjustPercent / 100.0#
        ' The user stiffness factor scales only the axial area, never the inertia.
        If SP.AdjustStiffness = False Then fSlabStiff = 1.0#
        a = a * fSlabStiff

        If OptionIgnoreParatieCommentsB = False Then CalcString1 = tempSpace1 & "*Support at Elevation " & SP.Z & " " & MyI.UnitL & " is a slab with slab section " & SL.Name & vbCrLf
        '# GENERATE FORMULA
        If OptionIgnoreParatieCommentsB = False Then CalcString1 &= tempSpace1 & "*Calculate Slab Equivalent Area/Unit L: Area/L= User adjustment x (Area/ConvA) /  Spacing x [Eslab / Estandard]  " & vbCrLf
        If OptionIgnoreParatieCommentsB = False Then CalcString1 &= tempSpace1 & "*Area/L= " & Math.Round(fSlabStiff, 3) & " x (" & Math.Round(SL.A, 4) & MyI.UnitA & "/" & aU1 & MyI.UnitA & ")/" & MyI.UnitL & "2) /" & SP.S & " " & MyI.UnitL & " x (" & SL.E & " " & MyI.UnitE & "/" & Estandard & MyI.UnitE & ") = " & Math.Round(a, 6) & " " & MyI.UnitL & "^2/" & MyI.UnitL & vbCrLf

        'assume no prestressing for now so compression is zero

        Dim ws As Double = SL.W  'deadload slab


        'we need to change the way this works: and the way we save the Wd for the case of actively uncoupling steel and slab definitions
        If IgnoreInertia = True Then
            i_ = 0
            If OptionIgnoreParatieCommentsB = False Then CalcString1 = CalcString1 & tempSpace1 & "* User has selected to ignore slab stiffness" & vbCrLf
        Else
            If OptionIgnoreParatieCommentsB = False Then CalcString1 = CalcString1 & tempSpace1 & "* Slab stiffness/Unit Length = Ixx/L x  Moment Connection Effective%= (" & SL.Ixx & MyI.UnitI & "/" & aU2 & MyI.UnitI & ")/" & SP.S & " " & MyI.UnitL & " x (" & SL.E & " " & MyI.UnitE & "/" & Estandard & MyI.UnitE & ") x (" & SP.MomentEffective & "/100) =" & i_ & MyI.UnitL & " " & MyI.UnitL & "^4/" & MyI.UnitL & vbCrLf
        End If
        ' A MomentEffective of 0 is treated as a pinned slab: its inertia is already 0 and its
        ' dead load is dropped.
        If SP.MomentEffective = 0 Then ws = 0

        'Allows  slab dead loads to be adjusted at creation- multiplier of interval spacing support
        If OptionIgnoreParatieCommentsB = False Then CalcString1 &= tempSpace1 & "* Unfactored loads: Live= " & SP.wL(MyN) & ", Slab dead load wD1= " & Math.Round(SL.W, 3) & " on slab width: " & Math.Round(SL.Bf, 3) & MyI.UnitD & vbCrLf
        If ws <> 0 Then
            ' The slab dead load is spread over the support spacing, for example W 2 x width 10 /
            ' spacing 5 = 4.
            ws = ws * SL.Bf * MyI.ConvDX / SP.S
            If OptionIgnoreParatieCommentsB = False Then CalcString1 &= tempSpace1 & "* Slab load adjusted to account for support spacing Wd = wD1 x  Slab width/Support Spacing  = " & Math.Round(SL.W, 3) & "x" & Math.Round(SL.Bf * MyI.ConvDX, 3) & MyI.UnitL & " /" & Math.Round(SP.S, 3) & MyI.UnitL & "= " & Math.Round(ws, 5) & vbCrLf

        End If
        If OptionIgnoreParatieCommentsB = False Then CalcString1 &= "* Total load= " & Math.Round(SP.wL(MyN) + ws, 5) & ", here dead load is specified" & vbCrLf
        If SP.MomentEffective = 0 Then
            If OptionIgnoreParatieCommentsB = False Then CalcString1 &= tempSpace1 & "* Pinned slab, load is defined as zero: " & vbCrLf
        End If

        'Option to adjust Ixx of slab supports that have subgrade reaction springs: if the slab is treated as plug,
        'then we adjust the bending stiffness by the plug.
        Dim StdOutLocal As String = ""
        'Get the subgradereactionparameter at the elevation of the support

        If SP.MomentEffective > 0 Then
            ' Only the first flagged plug entry adjusts the inertia, because of the Exit For. The
            ' unbraced length is capped at twice LuV when custom unbraced is set.
            If SP.BaseSpringMethod > 0 Then
                For iSP = 0 To SP.TreatSlabAsPlug.GetUpperBound(0)
                    If SP.TreatSlabAsPlug(iSP) = True Then
                        Dim oLbase As Double = SP.Lfree
                        If SP.UseCustomUnbraced = True Then
                            oLbase = Math.Min(oLbase, (SP.LuV * 2))
                        End If

                        Dim kbase As Double = SP.ReturnBaseSubgradeModulus(iSP, DS, MySoils, P3.Slabs, P3.Borings, P3)

                        Dim kAdjust As Double = SP.SlabStiffnessChangeForSubgradeReactionSprings(SL, oLbase, kbase, MyI, StdOutLocal, tempSpace1)
                        i_ = i_ * kAdjust

                        If OptionIgnoreParatieCommentsB = False Then CalcString1 &= StdOutLocal
                        If OptionIgnoreParatieCommentsB = False Then CalcString1 &= tempSpace1 & "* Ixx= Ixx * (" & Math.Round(kAdjust, 3) & ")= " & Math.Round(i_, 4) & vbCrLf
                        Exit For
                    End If
                Next
            End If

            'Cancel deadload if treating as slab is used so that it is transferred to ground at activation
            For iSP = 0 To SP.TreatSlabAsPlug.GetUpperBound(0)
                ' Any flagged plug entry zeroes the dead load so it is not carried by the slab.
                ' This happens only when MomentEffective is above 0.
                If SP.TreatSlabAsPlug(iSP) = True Then
                    ws = 0
                    If OptionIgnoreParatieCommentsB = False Then CalcString1 &= tempSpace1 & "*Deadload for slab set to zero because slab is treated as baseslab, load goes to ground at activation." & vbCrLf
                    Exit For
                End If
            Next
        End If

        Dim s0 As String = ""
        ' SLAVE is added only for slave supports. The fields written are elevation, material,
        ' area, inertia and dead load.
        If SP.IsSlave = True Then s0 = " SLAVE"
        PAR_GEN_SLAB = tempSpace1 & "slab " & ename & " " & SP.Z & " " & mat & " " & a & " " & i_ & " " & Math.Round(ws, 5) & s0 & vbCrLf & vbCrLf
    End Function

    ''' <summary>
    ''' This returns the slab area per spacing, scaled by the stiffness factor only, with no modular
    ''' ratio. It is converted by ConvDX^2 when length units are requested.
    ''' </summary>
    Public Function SLAB_SUPPORT_A(ByRef SP As Support, ByRef SL As ConcreteSection, ByRef MyI As ProjectInformation, ByVal ReturnInLengthUnits As Boolean) As Double
        'compute the area for a slab Support based on Slab zection and spacing
        'GENERATE FORMULA
        Dim A0 As Double = SL.A / SP.S

        'Adjust the slab strength by input from user
        Dim fSlabStiff As Double = SP.StiffAdjustPercent / 100
        If SP.AdjustStiffness = False Then fSlabStiff = 1
        A0 = A0 * fSlabStiff

        If ReturnInLengthUnits = True Then
            'in length units
            A0 = A0 * MyI.ConvDX ^ 2

        End If
        Return A0
    End Function

    Public Function SLAB_SUPPORT_EA(ByRef SP As Support, ByRef SL As ConcreteSection, ByRef MyI As ProjectInformation) As Double
        'compute the area for a slab Support based on Slab stiffness in project units E*A/S   F/L
        'GENERATE FORMULA  in project units
        Dim A0 As Double = SLAB_SUPPORT_A(SP, SL, MyI, False)

        ' This is the axial stiffness per unit length in project units, using the unconverted area
        ' from above.
        Dim EA As Double = A0 * SL.E * MyI.ConvFY
        Return EA
    End Function

    ''' <summary>
    ''' This returns inertia per spacing. It is not affected by MomentEffective, the stiffness
    ''' factor or a plug adjustment.
    ''' </summary>
    Public Function SLAB_SUPPORT_I(ByRef SP As Support, ByRef SL As ConcreteSection, ByRef MyI As ProjectInformation, ByVal ReturnInLengthUnits As Boolean) As Double
        'This function is used to determine the stiffness of any fixed or pinned slab Support in Paratie.  (not used here to get A)
        'Added 20-12-2016, define the stiffness Ixx/unit L  based on slab moment of inertia
        If ReturnInLengthUnits = True Then
            Return (SL.Ixx * MyI.ConvDX ^ 4) / SP.S
        Else
            Return SL.Ixx / SP.S
        End If
    End Function

    Public Function SLAB_SUPPORT_EI(ByRef SP As Support, ByRef SL As ConcreteSection, ByRef MyI As ProjectInformation, ByVal ReturnInLengthUnits As Boolean) As Double
        'as above but in FL^2 units
        If ReturnInLengthUnits = True Then
            ' The two branches differ only in the length conversion that is squared: ConvDX or
            ' ConvLD.
            Return SLAB_SUPPORT_I(SP, SL, MyI, False) * SL.E * MyI.ConvFY * MyI.ConvDX ^ 2
        Else
            Return SLAB_SUPPORT_I(SP, SL, MyI, False) * SL.E * MyI.ConvFY * MyI.ConvLD ^ 2
        End If

    End Function
#End Region

End Module
End Namespace
