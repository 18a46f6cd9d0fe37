' Derives factors of safety and partial factors for pile and helical pier bearing and shaft
' resistance, and gathers other DesignSection helpers: EC7 2023 model-pile selection, building a
' boring at a station, checking footing overlap with walls, finding footing results, copying
' retaining wall section data from the project, and computing effective vertical stress. Each
' factor method starts from a default floored at 1.0 or from the section's custom pile factor. It
' then overrides that value from the assigned soil code, and again from a temporary user code when
' multiple codes are on, so the last source that applies wins. The EC7 2023 helpers supply the
' pile-model index those lookups use, and the stress helpers pass water level and pore pressure on
' to SVE.
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Public Class DesignSection

        ' adding Surface line parameters for soilzones

        ''' <summary>
        ''' Returns Factor of Safety for Bearing of Helical Piers - This follows traditional LRFD
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="DS"></param>
        ''' <param name="HA"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function Return_FS_BearingHelical(ByRef MyN As Integer, ByRef DS As DesignSection,
                                    ByRef HA As Helical_Analysis_Settings, isTension As Boolean _
                                    ) As Double

            ' The default is the helical bearing setting floored at 1.0, so 0.8 becomes 1.0 and
            ' 2.5 stays 2.5. A custom section factor replaces it with no floor applied.
            Dim out As Double = Math.Max(1.0R, HA.FS_HelicalBearing)
            If DS.Staging(0).S(MyN).UseCustomFSpiles = True Then
                out = DS.Staging(0).S(MyN).FS_PILE_BEARING
            End If

            ' Any exception in the code lookups is swallowed and out keeps whatever was last
            ' assigned, so a failing lookup leaves the default, custom or earlier code value in
            ' place.
            Try


                'If the project is using Limit State Design Do not default to traditional FS units!!!
                If DS.Staging(0).S(MyN).SoilCode_Use = True Then
                    ' With EC7 2023 pile settings, the factor is GammaB of combination 1 in the
                    ' set chosen by the model-pile index, multiplied by gammaRD. For example,
                    ' GammaB 1.2 and gammaRD 1.1 give 1.32.
                    If SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).HasEC72023PileSettings Then

                        ' EC7_2023_PileModel returns 1 when a CPT or SPT based model-pile method
                        ' is set and 0 otherwise. The same value indexes PileFactorsEC7_2023 and
                        ' is passed to ReturnGammaRD together with UseDef.
                        Dim PileType As Integer = DS.EC7_2023_PileModel(MyN)
                        Dim UseDef As Boolean = False
                        If PileType >= 0 Then
                            UseDef = True
                        End If

                        Dim GammaSet As EC7_PileResistanceFactorSet = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileFactorsEC7_2023(PileType)
                        out = GammaSet.ReturnCombBasedOnPileType(1).GammaB

                        Dim gammaRD As Double = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileFactorsGammaRD.ReturnGammaRD(UseDef, HA.GroundModelTypeEC7_2023, PileType, HA.UseUltimateLoadTests, isTension)

                        out *= gammaRD
                    Else
                        ' Without EC7 2023 settings, the factor is the GammaB entry of PileR(2) at
                        ' the resistance combination named by RcombPiles of the section's selected
                        ' soil-code case.
                        out = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileR(2).GammaB(SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).RcombPiles)
                    End If
                End If

                ' This block runs after the soil-code block, so a user code overrides any factor
                ' found above. Return_TempUserCode fills tempUserCode for this section and the
                ' user-code index.
                If DS.Staging(0).S(MyN).UseMultipleCodes Then
                    Dim UserCodeIndex As Integer = DS.Return_UserCodeIndex()
                    Dim tempUserCode As New General_SoilCode(0)
                    DS.Return_TempUserCode(MyN, UserCodeIndex, tempUserCode)
                    If tempUserCode.HasEC72023PileSettings Then
                        Dim PileType As Integer = DS.EC7_2023_PileModel(MyN)
                        Dim UseDef As Boolean = False
                        If PileType >= 0 Then
                            UseDef = True
                        End If

                        Dim GammaSet As EC7_PileResistanceFactorSet = tempUserCode.PileFactorsEC7_2023(PileType)
                        out = GammaSet.ReturnCombBasedOnPileType(1).GammaB

                        Dim gammaRD As Double = tempUserCode.PileFactorsGammaRD.ReturnGammaRD(UseDef, HA.GroundModelTypeEC7_2023, PileType, HA.UseUltimateLoadTests, isTension)
                        out *= gammaRD
                    Else
                        ' A user code has no selected case here, so combination 0 of PileR(2) is
                        ' used in place of RcombPiles.
                        out = tempUserCode.PileR(2).GammaB(0)
                    End If
                End If
            Catch ex As Exception
            End Try

            Return out

        End Function
        ''' <summary>
        ''' Returns the Factor of Safety for Shaft Resistance for Helical Piers - This follows traditional LRFD
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="DS"></param>
        ''' <param name="UseBondValue">True:= donot apply FS, false:= apply FS</param>
        ''' <param name="HA"></param>
        ''' <param name="IsTension"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function Return_FS_ShaftHelical(ByRef MyN As Integer, ByRef DS As DesignSection,
ByRef UseBondValue As Boolean, ByRef HA As Helical_Analysis_Settings, ByRef IsTension As Boolean _
                                    ) As Double

            ' Starts from the helical shaft setting floored at 1.0, or the custom pile shaft
            ' factor. FS_Bond begins equal to it, so both return paths have a value when no code
            ' applies.
            Dim out As Double = Math.Max(1.0R, HA.FS_HelicalShaft)
            Dim FS_Bond As Double = out

            If DS.Staging(0).S(MyN).UseCustomFSpiles = True Then
                out = DS.Staging(0).S(MyN).FS_PILE_SHAFT
                FS_Bond = out
            End If

            Try
                If DS.Staging(0).S(MyN).SoilCode_Use = True Then
                    If SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).HasEC72023PileSettings Then
                        Dim PileType As Integer = EC7_2023_PileModel(MyN)
                        Dim UseDef As Boolean = False
                        If PileType >= 0 Then
                            UseDef = True
                        End If

                        Dim GammaSet As EC7_PileResistanceFactorSet = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileFactorsEC7_2023(PileType)
                        ' Compression uses GammaS. In tension, GammaST of the same set replaces it
                        ' before the gammaRD multiplication, and IsTension also goes to
                        ' ReturnGammaRD.
                        out = GammaSet.ReturnCombBasedOnPileType(1).GammaS

                        If IsTension Then
                            Dim tSet As EC7_PileResistanceFactorSet = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileFactorsEC7_2023(PileType)
                            out = tSet.ReturnCombBasedOnPileType(1).GammaST
                        End If

                        'this internally accounts for the potential of custom values
                        Dim gammaRD As Double = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileFactorsGammaRD.ReturnGammaRD(
                            UseDef, HA.GroundModelTypeEC7_2023, PileType, HA.UseUltimateLoadTests, IsTension)
                        out *= gammaRD
                    Else
                        ' Without EC7 2023 settings, GammaST is taken from PileR(2) at the
                        ' combination named by the case's RcombPiles.
                        out = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileR(2).GammaST((SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).RcombPiles))
                    End If

                    ' FS_Bond becomes the case's F_Qskin skin factor, kept apart from out. It is
                    ' the value returned when UseBondValue is True.
                    FS_Bond = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_Qskin
                End If

                If DS.Staging(0).S(MyN).UseMultipleCodes Then
                    Dim UserCodeIndex As Integer = DS.Return_UserCodeIndex()
                    Dim tempUserCode As New General_SoilCode(0)
                    DS.Return_TempUserCode(MyN, UserCodeIndex, tempUserCode)
                    If tempUserCode.HasEC72023PileSettings Then
                        Dim PileType As Integer = EC7_2023_PileModel(MyN)
                        Dim UseDef As Boolean = False
                        If PileType >= 0 Then
                            UseDef = True
                        End If

                        Dim GammaSet As EC7_PileResistanceFactorSet = tempUserCode.PileFactorsEC7_2023(PileType)
                        out = GammaSet.ReturnCombBasedOnPileType(1).GammaS

                        If IsTension Then
                            Dim tSet As EC7_PileResistanceFactorSet = tempUserCode.PileFactorsEC7_2023(PileType)
                            out = tSet.ReturnCombBasedOnPileType(1).GammaST
                        End If

                        'this internally accounts for the potential of custom values
                        Dim gammaRD As Double = tempUserCode.PileFactorsGammaRD.ReturnGammaRD(
                            UseDef, HA.GroundModelTypeEC7_2023, PileType, HA.UseUltimateLoadTests, IsTension)
                        out *= gammaRD
                    Else
                        out = tempUserCode.PileR(2).GammaST(0)
                    End If

                    ' The user code's skin factor is read from its case 0.
                    FS_Bond = tempUserCode.S(0).F_Qskin
                End If
            Catch ex As Exception
            End Try


            ' With UseBondValue False the shaft factor out is returned, and with True the skin
            ' factor FS_Bond. For example, out 1.35 and FS_Bond 2.0 return 1.35 when UseBondValue
            ' is False.
            If UseBondValue = False Then
                Return out
            End If

            Return FS_Bond
        End Function

        ''' <summary>
        ''' returns resistance factor for bearing, This is for traditional Factor of Safety Units
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="DS"></param>
        ''' <param name="PILE_TYPE">see >ReturnSoilCodePileType</param>
        ''' <param name="SL"></param>
        ''' <param name="PILE_TYPE_EC7_2023"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function Return_FS_Bearing(ByRef MyN As Integer, ByRef DS As DesignSection,
                ByRef PILE_TYPE As Integer, ByRef SL As Soil, ByRef HA As Helical_Analysis_Settings, ByRef PILE_TYPE_EC7_2023 As Integer) As Double

            ' Same floored default as the helical bearing factor, replaced by the custom pile
            ' bearing factor when one is set.
            Dim out As Double = Math.Max(1.0R, HA.FS_HelicalBearing)

            If DS.Staging(0).S(MyN).UseCustomFSpiles = True Then
                out = DS.Staging(0).S(MyN).FS_PILE_BEARING
            End If

            'If the project is using Limit state do not default to traditional FS units
            Dim iBearMult As Integer = 2
            ' iBearMult starts at 2 and keeps its value past the soil-code block. The user-code
            ' block first reads PileR with whatever row the soil-code block left.
            Try
                If DS.Staging(0).S(MyN).SoilCode_Use = True Then
                    ' Codes with AASHTO definitions take the factor from the AASHTO tip resistance
                    ' table. Other codes use EC7 2023 settings when present and the PileR table
                    ' otherwise.
                    If SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).HasAASHTOdefs = False Then
                        If SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).HasEC72023PileSettings Then

                            Dim PileType As Integer = DS.EC7_2023_PileModel(MyN)
                            Dim UseDef As Boolean = False
                            If PileType >= 0 Then
                                UseDef = True
                            End If
                            ' Here the combination comes from the caller's PILE_TYPE_EC7_2023
                            ' instead of a fixed 1. ReturnGammaRD receives False for tension
                            ' because this is bearing.
                            out = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileFactorsEC7_2023(PileType).ReturnCombBasedOnPileType(PILE_TYPE_EC7_2023).GammaB
                            out *= SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileFactorsGammaRD.ReturnGammaRD(
                                UseDef, HA.GroundModelTypeEC7_2023, PileType, HA.UseUltimateLoadTests, False)
                        Else

                            ' Maps PILE_TYPE to a PileR row: 5 or 6 give 2, -1, 1, 3 or 4 give 1,
                            ' and 2 gives 0. Any other value leaves 2. For example, PILE_TYPE 3
                            ' reads PileR(1). Return_SoilCodePileType uses the same mapping.
                            Select Case PILE_TYPE
                                Case 5, 6 : iBearMult = 2
                                Case -1, 1, 3, 4 : iBearMult = 1
                                Case 2 : iBearMult = 0
                            End Select
                            out = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileR(iBearMult).GammaB(SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).RcombPiles)
                        End If
                    Else
                        'Addition 18.01.1.7
                        'Override PileR so that AASHTO not selectable

                        iBearMult = 1
                        ' AASHTO mapping: 4 gives row 2, 2 gives row 0, and every other value
                        ' gives row 1, the value set just above.
                        Select Case PILE_TYPE
                            Case 5, 6 : iBearMult = 1
                            Case 1, 3 : iBearMult = 1
                            Case 4 : iBearMult = 2
                            Case 2 : iBearMult = 0
                        End Select
                        ' Return_TipResist gives a resistance factor for the soil type, and its
                        ' reciprocal turns it into a factor of safety, so 0.5 becomes 2.0. A zero
                        ' factor gives Double infinity rather than an exception.
                        out = 1.0R / SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileR_AASHTO(iBearMult).Return_TipResist(SL.SoilType, iBearMult)
                    End If
                End If

                If DS.Staging(0).S(MyN).UseMultipleCodes Then
                    Dim UserCodeIndex As Integer = DS.Return_UserCodeIndex()
                    Dim tempUserCode As New General_SoilCode(0)
                    DS.Return_TempUserCode(MyN, UserCodeIndex, tempUserCode)
                    ' This first user-code value uses the row left by the soil-code block. Each
                    ' branch below replaces it, so it survives only if a later lookup throws.
                    out = tempUserCode.PileR(iBearMult).GammaB(0)

                    If tempUserCode.HasAASHTOdefs = False Then
                        If tempUserCode.HasEC72023PileSettings Then
                            Dim PileType As Integer = DS.EC7_2023_PileModel(MyN)
                            Dim UseDef As Boolean = False
                            If PileType >= 0 Then
                                UseDef = True
                            End If
                            out = tempUserCode.PileFactorsEC7_2023(PileType).ReturnCombBasedOnPileType(PILE_TYPE_EC7_2023).GammaB
                            out *= tempUserCode.PileFactorsGammaRD.ReturnGammaRD(
                                UseDef, HA.GroundModelTypeEC7_2023, PileType, HA.UseUltimateLoadTests, False)
                        Else

                            Select Case PILE_TYPE
                                Case 5, 6 : iBearMult = 2
                                Case -1, 1, 3, 4 : iBearMult = 1
                                Case 2 : iBearMult = 0
                            End Select
                            ' The user code's combination comes from RcombPiles of its case 0.
                            out = tempUserCode.PileR(iBearMult).GammaB(tempUserCode.S(0).RcombPiles)
                        End If
                    Else
                        'Override PileR so that AASHTO not selectable
                        iBearMult = 1
                        ' PILE_TYPE 6 is not listed here, but it still maps to row 1 through the
                        ' default set above.
                        Select Case PILE_TYPE
                            Case 5 : iBearMult = 1
                            Case 1, 3 : iBearMult = 1
                            Case 4 : iBearMult = 2
                            Case 2 : iBearMult = 0
                        End Select

                        out = 1.0R / tempUserCode.PileR_AASHTO(iBearMult).Return_TipResist(SL.SoilType, iBearMult)
                    End If
                End If
            Catch ex As Exception

            End Try

            Return out
        End Function

        ''' <summary>
        ''' Returns either the shaft resistance factor or the skin factor. OptIsTension selects
        ''' GammaS or GammaST, while IsTension is the value ReturnGammaRD receives; the two are
        ''' separate parameters.
        ''' </summary>
        Function Return_FS_Shaft(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef UseBondValue As Boolean, ByRef PILE_TYPE As Integer, OptIsTension As Boolean, ByRef HA As Helical_Analysis_Settings, PILE_TYPE_EC7_2023 As Integer, ByRef IsTension As Boolean) As Double
            'DS is used to pass user-codes, if the soilcode is nothing
            Dim FS_Bond As Double = Math.Max(1.0R, HA.FS_HelicalShaft)

            If DS.Staging(0).S(MyN).UseCustomFSpiles = True Then
                FS_Bond = DS.Staging(0).S(MyN).FS_PILE_SHAFT
            End If
            ' FS_Skin starts equal to the default or custom shaft factor, so it has a value when
            ' no code supplies F_Qskin.
            Dim FS_Skin As Double = FS_Bond

            'IF THE PROGRAM IS DESIGNED FOR LRFD do not apply default values for not using LRFD
            Dim IskinMult As Integer = 2
            Try
                If DS.Staging(0).S(MyN).SoilCode_Use = True Then
                    ' With AASHTO definitions the soil-code block changes nothing, and FS_Bond and
                    ' FS_Skin keep the default or custom value.
                    If SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).HasAASHTOdefs = False Then

                        If SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).HasEC72023PileSettings Then
                            Dim PileType As Integer = DS.EC7_2023_PileModel(MyN)
                            Dim UseDef As Boolean = False
                            If PileType >= 0 Then
                                UseDef = True
                            End If

                            'Setting the pile type overrides item, no longer required
                            'without this design option, the design section engine cannot handle 2 different design pile types at once
                            'So, the model type and pile type is set for the entire project
                            If OptIsTension = False Then
                                FS_Bond = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileFactorsEC7_2023(PileType).ReturnCombBasedOnPileType(PILE_TYPE_EC7_2023).GammaS
                            Else
                                FS_Bond = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileFactorsEC7_2023(PileType).ReturnCombBasedOnPileType(PILE_TYPE_EC7_2023).GammaST
                            End If

                            Dim gammaRD As Double = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileFactorsGammaRD.ReturnGammaRD(UseDef, HA.GroundModelTypeEC7_2023, PileType, HA.UseUltimateLoadTests, IsTension)
                            FS_Bond *= gammaRD

                        Else
                            ' Uses the same PILE_TYPE to row mapping as Return_FS_Bearing.
                            ' Unlisted values keep row 2.
                            Select Case PILE_TYPE
                                Case 5, 6 : IskinMult = 2
                                Case -1, 1, 3, 4 : IskinMult = 1
                                Case 2 : IskinMult = 0
                            End Select
                            Dim Rcomb As Integer = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).RcombPiles

                            If OptIsTension = False Then
                                FS_Bond = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileR(IskinMult).GammaS(Rcomb)
                            Else
                                FS_Bond = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileR(IskinMult).GammaST(Rcomb)
                            End If

                        End If

                        ' The soil code's F_Qskin is read only for codes without AASHTO
                        ' definitions.
                        FS_Skin = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_Qskin
                    End If
                End If

                If DS.Staging(0).S(MyN).UseMultipleCodes Then
                    Dim UserCodeIndex As Integer = DS.Return_UserCodeIndex()
                    Dim tempUserCode As New General_SoilCode(0)
                    DS.Return_TempUserCode(MyN, UserCodeIndex, tempUserCode)

                    ' For a user code with AASHTO definitions FS_Bond is not changed, but FS_Skin
                    ' is still replaced below.
                    If tempUserCode.HasAASHTOdefs = False Then
                        If tempUserCode.HasEC72023PileSettings Then
                            Dim PileType As Integer = DS.EC7_2023_PileModel(MyN)
                            Dim UseDef As Boolean = False
                            If PileType >= 0 Then
                                UseDef = True
                            End If

                            If OptIsTension = False Then
                                FS_Bond = tempUserCode.PileFactorsEC7_2023(PileType).ReturnCombBasedOnPileType(PILE_TYPE_EC7_2023).GammaS
                            Else
                                FS_Bond = tempUserCode.PileFactorsEC7_2023(PileType).ReturnCombBasedOnPileType(PILE_TYPE_EC7_2023).GammaST
                            End If
                            Dim gammaRD As Double = tempUserCode.PileFactorsGammaRD.ReturnGammaRD(
                                UseDef, HA.GroundModelTypeEC7_2023, PileType, HA.UseUltimateLoadTests, IsTension)
                            FS_Bond *= gammaRD

                        Else
                            Select Case PILE_TYPE
                                Case 5, 6 : IskinMult = 2
                                Case -1, 1, 3, 4 : IskinMult = 1
                                Case 2 : IskinMult = 0
                            End Select
                            If OptIsTension = False Then
                                FS_Bond = tempUserCode.PileR(IskinMult).GammaS(0)
                            Else
                                FS_Bond = tempUserCode.PileR(IskinMult).GammaST(0)
                            End If
                        End If
                    End If
                    ' The user code's skin factor comes from its case 0 and is read whether or not
                    ' the code has AASHTO definitions.
                    FS_Skin = tempUserCode.S(0).F_Qskin
                End If
            Catch ex As Exception
            End Try

            ' Here FS_Bond holds the shaft resistance factor and is returned when UseBondValue is
            ' False; FS_Skin, the F_Qskin value, is returned when it is True. In
            ' Return_FS_ShaftHelical the shaft factor is held in out.
            If UseBondValue = False Then
                Return FS_Bond
            End If

            Return FS_Skin
        End Function

        ''' <summary>
        ''' Returns the PileR or PileR_AASHTO row that the factor methods would pick for this
        ''' PILE_TYPE. The result is 2 when neither a soil code nor multiple codes apply. Unlike the
        ''' factor methods, this method has no Try, so a failing code lookup propagates to the
        ''' caller.
        ''' </summary>
        Function Return_SoilCodePileType(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef PILE_TYPE As Integer) As Integer
            Dim out As Integer = 2
            If DS.Staging(0).S(MyN).SoilCode_Use = True Then
                If SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).HasAASHTOdefs = False Then
                    Select Case PILE_TYPE
                        Case 5, 6 : out = 2
                        Case -1, 1, 3, 4 : out = 1
                        Case 2 : out = 0
                    End Select
                Else
                    'Addition 18.01.1.7
                    'Override PileR Type for AASHTO query results so that AASHTO is not selectable
                    out = 1
                    ' AASHTO codes default to row 1, with 4 giving 2 and 2 giving 0.
                    Select Case PILE_TYPE
                        Case 5, 6 : out = 1
                        Case 1, 3 : out = 1
                        Case 4 : out = 2
                        Case 2 : out = 0
                    End Select
                End If
            End If
            ' A user code overrides the soil-code result. An unlisted PILE_TYPE in the non-AASHTO
            ' mapping keeps the value found above.
            If DS.Staging(0).S(MyN).UseMultipleCodes Then
                Dim UserCodeIndex As Integer = DS.Return_UserCodeIndex()
                Dim tempUserCode As New General_SoilCode(0)
                DS.Return_TempUserCode(MyN, UserCodeIndex, tempUserCode)
                If tempUserCode.HasAASHTOdefs = False Then
                    Select Case PILE_TYPE
                        Case 5, 6 : out = 2
                        Case -1, 1, 3, 4 : out = 1
                        Case 2 : out = 0
                    End Select
                Else
                    'Addition 18.01.1.7
                    'Override PileR Type for AASHTO query results so that AASHTO is not selectable
                    out = 1
                    Select Case PILE_TYPE
                        Case 5 : out = 1
                        Case 1, 3 : out = 1
                        Case 4 : out = 2
                        Case 2 : out = 0
                    End Select
                End If
            End If
            Return out
        End Function

        ''' <summary>
        ''' Returns True when model-pile design has data: a selected CPT record with a side-friction
        ''' method, or SPT-based su or friction estimation. A selected CPT without a side method
        ''' falls through to the SPT checks. When no CPT record is selected it returns False without
        ''' looking at SPT.
        ''' </summary>
        Function EC7_2023_UseModelPile(ByRef MyN As Integer) As Boolean
            Dim HA As Helical_Analysis_Settings = Staging(0).S(MyN).HelicalSettings
            If CPTindex >= 0 Then
                If HA.CPT_fsSideMethod > 0 Then
                    Return True
                End If
            ElseIf CPTindex < 0 Then 'no CPT record selected - making no sense to run model pile design
                Return False
            End If

            If HA.Soil_EstimateSu_FromSPT = True Then
                Return True
            ElseIf HA.SoilFrictionFromSPT > 0 Then
                Return True
            End If

            Return False 'Not enough CPT info
        End Function

        ''' <summary>
        ''' Same decision as EC7_2023_UseModelPile, expressed as 1 or 0. The factor methods use it
        ''' to index PileFactorsEC7_2023 and to set UseDef for ReturnGammaRD.
        ''' </summary>
        Function EC7_2023_PileModel(ByRef MyN As Integer) As Integer
            Dim HA As Helical_Analysis_Settings = Staging(0).S(MyN).HelicalSettings
            If CPTindex >= 0 Then
                If HA.CPT_fsSideMethod > 0 Then
                    Return (1)
                End If
            ElseIf CPTindex < 0 Then 'no CPT record selected - making no sense to run model pile design
                Return (0)
            End If

            If HA.Soil_EstimateSu_FromSPT = True Then
                Return (1)
            ElseIf HA.SoilFrictionFromSPT > 0 Then
                Return (1)
            End If

            Return (0)
        End Function
        ''' <summary>
        ''' Same decision with three outcomes: 1 for CPT side friction, 0 for SPT-based estimates,
        ''' and -1 when no CPT record is selected or neither source applies.
        ''' </summary>
        Function EC7_2023_ReturnModelPileType(ByRef MyN As Integer) As Integer
            Dim HA As Helical_Analysis_Settings = Staging(0).S(MyN).HelicalSettings

            If CPTindex >= 0 Then
                If HA.CPT_fsSideMethod > 0 Then
                    Return (1)
                End If
            ElseIf CPTindex < 0 Then 'no CPT record selected - making no sense to run model pile design
                Return (-1)
            End If

            If HA.Soil_EstimateSu_FromSPT = True Then
                Return (0)
            ElseIf HA.SoilFrictionFromSPT > 0 Then
                Return (0)
            End If

            Return -1

        End Function

        ''' <summary>
        ''' Returns -1 for every section. The settings lookup still indexes Staging(0).S(MyN), so an
        ''' out-of-range MyN throws.
        ''' </summary>
        Function EC7_2023_ReturnGroundModelType(ByRef MyN As Integer) As Integer
            Dim HA As Helical_Analysis_Settings = Staging(0).S(MyN).HelicalSettings

            Return -1

        End Function

        ''' <summary>
        ''' Builds the boring used at station X. It comes either from a copy of the selected boring
        ''' or from the first surface line, and soil zones are then applied to the result.
        ''' </summary>
        Function BoringAtX(ByRef X As Double, ByRef MyN As Integer, ByRef MySoils As List(Of Soil), ByRef Borings As List(Of MOD_BoringClass.Boring), ByRef P3 As Project3D_Deep, Optional AdjustSurfaceELS As Boolean = False) As MOD_BoringClass.Boring
            Dim out As New MOD_BoringClass.Boring(False, False)
            'copy stuff
            If UseCustomLineMode = False Then
                ' Without surface adjustment, the selected boring is copied into out with no
                ' further change.
                If AdjustSurfaceELS = False Then
                    Borings(BoringIndex).CopyTo(out, False, False)
                Else
                    Borings(BoringIndex).CopyTo(out, False, False)

                    ' The surface elevation at X comes from Y_SurfaceGeneral, and the adjustment
                    ' acts on out, not on Borings(BoringIndex).
                    Dim Yts As Double = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, X, Me, P3)
                    out.AdjustBoringForSurfaceElevation(Yts)
                End If
            Else
                'otherwise, we are using a Surface Line to generate a new boring
                LayerLines(0).GenerateEquivalentBoringAtX(MyN, X, Me, out, MySoils, P3)
            End If

            ' Zones are applied last, so they act on the boring from either path, including a
            ' surface-adjusted one.
            If SoilZones.Count > 0 Then
                SoilZone.AdjustBoringForZones(out, MyN, X, MySoils, SoilZones)
            End If

            Return out
        End Function

        Public Sub ResetOtherResults()
            ' Clears footing results and MSE LEM searches only. Other stored results remain.
            Results.ClearFootings()
            Results.MSE_LEM_Searches.Clear()
        End Sub

        ''' <summary>
        ''' The Geometry of the design section, works with multiple walls for independant stages
        ''' </summary>
        ''' <param name="F">footing to check</param>
        ''' <returns>does the geometry of the footings overlap the geometry of the design section</returns>
        Function FootingIsApplicableToDS(ByRef F As Footing) As Boolean
            ' The loop runs from 0 to the value GetNumberOfWalls returns, inclusive, and returns
            ' True on the first wall whose zone contains the footing.
            Dim numWalls As Integer = GetNumberOfWalls()
            For i = 0 To numWalls
                Dim MyL As Double = GetMaxWallL(i)

                ' The zone is centred on the wall's X,Y, rotated by AngleFromY, and extends half
                ' the largest wall length each way. For example, L 20 gives 10 on each side.
                If F.IsWithinZone(Staging(i).MyWall.X, Staging(i).MyWall.Y, AngleFromY, 0.5R * MyL, 0.5R * MyL) = True Then
                    Return True
                End If
            Next

            Return False
        End Function
        ''' <summary>
        ''' gets the maximum level arm that the loads are applied from the wall by checking the source stage of each wall, then each stage of each wall
        ''' </summary>
        ''' <param name="iW">wall index</param>
        ''' <returns>the maximum L value</returns>
        Public Function GetMaxWallL(ByRef iW As Integer) As Double
            ' out starts at 0.0, so Math.Max keeps only positive top-minus-bottom lengths.
            Dim out As Double
            Dim numStages As Integer = GetNumberOfStages()
            Dim wallFlag As Boolean

            ' Stages 0 to GetNumberOfStages inclusive are checked, using the active top and bottom
            ' of this wall in each stage.
            For [iS] = 0 To numStages
                Dim Ytop As Double = ReturnActiveWallTop(Staging(iW).MyWall, [iS], iW, wallFlag)
                Dim Ybot As Double = ReturnActiveWallBottom(Staging(iW).MyWall, [iS], iW, wallFlag)

                Dim L As Double = Ytop - Ybot

                out = Math.Max(L, out)
            Next

            ' If no stage gives a positive length, the wall's own L is used. For example, stages
            ' with lengths 10 and 12 return 12, and all-zero lengths return MyWall.L.
            If out = 0.0R Then
                out = Staging(iW).MyWall.L
            End If

            Return out
        End Function
        ''' <summary>
        ''' for a given footing index, returns the matching result index or -1 if none set
        ''' </summary>
        ''' <param name="FTindex"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function GetResultIndexForMatchingFooting(ByRef FTindex As Integer) As Integer
            Dim FoundResIndex As Integer = -1

            ' An empty result list or a negative footing index returns -1 without searching.
            If Results.FootPileRes.Count = 0 Then
                Return FoundResIndex 'none defined
            End If

            If FTindex < 0 Then
                Return FoundResIndex
            End If

            ' Linear search. With duplicate footing indexes, the first matching result wins.
            For i = 0 To Results.FootPileRes.Count - 1
                If Results.FootPileRes(i).FootingIndex = FTindex Then
                    Return i
                End If
            Next

            Return FoundResIndex  'none defined
        End Function


        ''' <summary>
        ''' importing the section leaves blank data for the Concrete Section
        ''' this fills it in. It doesnt matter if its changed later.
        ''' </summary>
        Sub PassRTwallTypeFromSections(ByRef P3 As Project3D_Deep)
            Dim MaxNwall As Integer = GetNumberOfWalls()
            For i = 0 To MaxNwall
                ' One Try per wall, so an out-of-range section index or a failed copy skips only
                ' that wall and the loop continues.
                Try
                    If UseRT_Wall(i) = True Then
                        Staging(i).RT_Wal.GeneralType = P3.RT_WallSections(Staging(i).MyWall.MyRT_WallIndex).GeneralType

                        ' For section type 14, ShearKeyCap and PHI are copied block by block by
                        ' position. The inner Try keeps the GeneralType already copied and any
                        ' blocks copied before a failure.
                        If P3.RT_WallSections(Me.Staging(i).MyWall.MyRT_WallIndex).Type = 14 Then
                            Try
                                For b = 0 To P3.RT_WallSections(Me.Staging(i).MyWall.MyRT_WallIndex).Blocks.Count - 1
                                    Staging(i).RT_Wal.Blocks(b).ShearKeyCap = P3.RT_WallSections(Me.Staging(i).MyWall.MyRT_WallIndex).Blocks(b).ShearKeyCap
                                    Staging(i).RT_Wal.Blocks(b).PHI = P3.RT_WallSections(Me.Staging(i).MyWall.MyRT_WallIndex).Blocks(b).PHI
                                Next
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                Catch ex As Exception

                End Try
            Next
        End Sub


        ''' <summary>
        ''' returns the earth pressure at the designated XYZ from a superimposed spring load from the wall design section
        ''' </summary>
        ''' <param name="MyN">Wall Index that the web user interface has been told to display</param>
        ''' <param name="X1">the X coordinate of reference </param>
        ''' <param name="EL">the Elevation point of reference to output Earth pressures</param>
        ''' <param name="MyB">boring of the design section</param>
        ''' <param name="AddWaterAboveY">if true, simulates the water pressure that may be perceived as "behind" a concrete slab</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function SVE_DS(ByVal MyN As Integer, ByVal X1 As Double, ByVal EL As Double, ByRef MyB As Boring, AddWaterAboveY As Boolean,
                        ByRef MySoils As List(Of Soil), ByRef DS As DesignSection,
                        ByRef IncludeFieldSurchargesB As Boolean, ByRef tempUserCode As General_SoilCode,
                        ByRef IncludeSlabsB As Boolean, ByRef Slabs() As ConcreteSection, ByRef p3 As Project3D_Deep,
                        Optional ByRef u As Double = 0.0R) As Double

            'this needs to be calculatable without use of a footing as the first condition
            'it also calculates the "correct" values. Therefore, it is being used as the master loop
            Dim WaterEL As Double = Water_EL(MyN, X1, DS, 0, DS.Staging(0).S(MyN))
            ' u is an optional ByRef argument, so the caller receives the pore pressure at (X1,
            ' EL) as a second result. The water elevation is taken from stage 0.
            u = Water_UatXYZ(MyN, DS, X1, EL, 0.0R, DS.ProjectInfo)
            ' Passes water level, pore pressure and the design section's custom line mode to SVE,
            ' which computes the effective vertical stress.
            Return SVE(Slabs, MyN, X1, EL, WaterEL, u, MyB, AddWaterAboveY, DS.ProjectInfo.UnitSystem, MySoils, Me, IncludeFieldSurchargesB, UseCustomLineMode, tempUserCode, IncludeSlabsB, p3)

        End Function


        ''' <summary>
        ''' Adjusts the supports in the current design section
        ''' </summary>
        ''' <remarks></remarks>
        Sub SetWaleSupportSpacingToOne()
            ' An empty support list exits before the loop.
            If Supports.Count = 0 Then Exit Sub

            For i = 0 To Supports.Count - 1
                ' Only supports of Type 6 get spacing 1.0. All other supports keep their spacing.
                If Supports(i).Type = 6 Then Supports(i).S = 1.0R
            Next
        End Sub
        ''' <summary>
        ''' returns the Effective Vertical Stress at a wall location
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="MyX"></param>
        ''' <param name="MyY"></param>
        ''' <param name="P3"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function SVE_FEM(ByRef MyN As Integer, ByRef MyX As Double, ByRef MyY As Double, ByRef Slabs() As ConcreteSection, ByRef P3 As Project3D_Deep) As Double
            Dim WaterEL As Double = Water_EL(MyN, MyX, Me, 0, Staging(0).S(MyN))
            ' Pore pressure is depth below the water level times the water unit weight times
            ' ConvG, clamped at 0 above water. For example, WaterEL 10, MyY 7, g 9.81 and ConvG 1
            ' give 29.43, and MyY 12 gives 0.
            Dim u As Double = Math.Max(0.0R, (WaterEL - MyY) * Staging(0).Water.g * ProjectInfo.ConvG)
            ' Uses the project's slabs and the selected boring, with water added above Y, and with
            ' no field surcharges and no slabs. SoilCodes(0) is passed as the code.
            Return SVE(P3.Slabs, MyN, MyX, MyY, WaterEL, u, P3.Borings(BoringIndex), True, ProjectInfo.UnitSystem, P3.Soils, Me, False, UseCustomLineMode, SoilCodes(0), False, P3)
        End Function

    End Class

End Module
End Namespace
