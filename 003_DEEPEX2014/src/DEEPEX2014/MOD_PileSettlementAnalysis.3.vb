' Computes axial pile capacities stage by stage for a 3D FEM project, then turns applied loads
' into stress-check ratios. CalculateCapacitiesBaseFEM3D creates one result log per stage and
' prepares plate results and unbraced lengths. It then loops over the stages, fetching the boring
' at the pile's X,Y for each stage, and sends helical piles to CalculateCapacities_Helical and
' others to CalculateCapacities_NH_FEM3D. Those calls fill RES with allowable and ultimate
' capacities. CalculateRatiosAndPassLoads reads those capacities and the load group totals, so it
' must run after the capacity pass.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis

    Partial Public Class PileAnalysisCalculator

        ''' <summary>
        ''' Builds geotechnical and structural capacities for one stage MyN of a non-helical pile
        ''' and stores them in RES. Stage settings come from DS at index j, while every RES array is
        ''' indexed by MyN.
        ''' </summary>
        Public Sub CalculateCapacities_NH_FEM3D(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef HP() As Helical_Anchor, ByRef MyB As Boring, ByRef MySoils As List(Of soil), ByRef MyXL As MyXML_Result, ByRef HA As Helical_Analysis_Settings,
                                 ByRef SP As Helical_Pile, ByRef RES As HelicalPileResults, ByRef OptionLimitSVEtoTopOfPile As Boolean, ByRef P3 As Project3D_Deep)
            Dim MyTB As Tieback

            ' Starts from code 0. Return_TempUserCode replaces it for this stage before the tip
            ' and stress-point calls read it.
            Dim TipSoilCode As New General_SoilCode(0)


            ' A non-helical pile has no helical plates, so any plate list on the pile is cleared.
            SP.MyPlates = Nothing
            Dim FSshaft As Double
            Dim FSbearing As Double
            Dim FS_HSS_bearing As Double = 1.0 'this is set here as 1 so it is properly reported in output files. 
            Dim FSfriction As Double = 1.0#
            Dim FStiebackFriction As Double = 1.0
            Dim FSdesign As Double
            Dim MyIUserCode As Integer
            Dim j As Integer
            MyIUserCode = DS.Return_UserCodeIndex
            ' Clamps the stage used for DS settings to the defined stages. For example, MyN = 7
            ' with 5 stages gives j = 5.
            j = Math.Min(MyN, DS.GetNumberOfStages)


            If DS.Staging(0).S(j).UseMultipleCodes Or DS.Staging(0).S(j).SoilCode_Use Then
                If FStiebackFriction <= 0 Then FStiebackFriction = 1
            End If

            Dim MySoil As Soil
            MySoil = New Soil(False)

            Dim TipX As Double
            Dim TipZ As Double
            Dim MyLayerTipIndex As Integer

            'estimate design capacity of pile at the target stage
            TipX = SP.X - (SP.Lfree + SP.Lfix) * Cos(SP.Angle * Math.PI / 180)
            TipZ = SP.Z - (SP.Lfree + SP.Lfix) * Sin(SP.Angle * Math.PI / 180)


            'get axial soil parameters at pile tip in case it is needed to evaluate axial capacity
            MyLayerTipIndex = MyB.LayerIndexAtEL(TipZ)

            ' The soil of the layer holding the tip feeds the bearing safety factor below.
            MySoils(MyLayerTipIndex).CopyTo(MySoil)

            Dim IsCompression As Boolean
            IsCompression = False
            ' In this routine a negative Fx means compression. CalculateRatiosAndPassLoads later
            ' stores compression as a non-negative Fx.
            If RES.Fx(MyN) < 0 Then IsCompression = True
            Dim PileStrCode As Integer 'assigns a specific PEPS allowable axial structural code.
            ' The structural pile type comes from the section of the pile's first segment.
            PileStrCode = SP.ReturnEC72023PileType(P3.NonHelicalSections(SP.Li(0).NonHelicalIndex))

            ' The compression flag is passed twice, in two argument positions, so the shaft factor
            ' follows the load sense in both.
            FSshaft = DS.Return_FS_Shaft(j, DS, False, SP.PileInstallMethod, IsCompression, HA, PileStrCode, IsCompression)

            FSbearing = DS.Return_FS_Bearing(j, DS, SP.PileInstallMethod, MySoil, HA, PileStrCode)

            MyXL.Add_SimpleText("Calculate pile capacities for 3D FEM stage : " & j)

            MyXL.Add_SimpleEqual("FS", "SHAFT.RESISTANCE", Math.Round(FSshaft, 3), " (preliminary geotechnical)")
            MyXL.Add_SimpleEqual("FS", "BEARING.RESISTANCE", Math.Round(FSbearing, 3), " (geotechnical)")

            ' The mesh uses one segment per 0.25 length units, so a 12-unit pile gives 48
            ' segments.
            Dim MeshForPile As Integer = 10

            MeshForPile = Math.Round((SP.Lfix + SP.Lfree) / 0.25)

            ' For other unit systems, the 0.25 step is rescaled by the ratio of the length
            ' conversion factors, so segment spacing stays the same physical length.
            If DS.ProjectInfo.UnitSystem > 1 Then MeshForPile = Math.Round((SP.Lfix + SP.Lfree) / (0.25 * UnitConvert(0).L / UnitConvert(DS.ProjectInfo.UnitSystem - 1).L))
            If MeshForPile < 4 Then MeshForPile = 4
            ' The count is kept at 4 or more, then bounded between minmeshPile and MaxMeshPile.
            MeshForPile = Math.Min(MaxMeshPile, Math.Max(MeshForPile, minmeshPile))
            ' Inactive stages get no capacities, and ResultsExist is set False for them.
            If (RES.IsActive(MyN)) Then

                ' The SPT-based method needs an SPT record. Without one, the method falls back to
                ' 1 and a warning is shown and logged. The change is written into HA, so later
                ' stages see method 1.
                If HA.BearingCapEquation = 2 Then
                    If DS.SPTindex < 0 Then
                        MsgBox("SPT Record not defined for design section: " & DS.Name & ", analysis method switched to Meyerhoff/Hansen", MsgBoxStyle.OkOnly, MyProgName & ":  Warning")
                        MyXL.Add_SimpleText("SPT Record not defined for design section: " & DS.Name & ", analysis method switched to Meyerhoff/Hansen")
                        HA.BearingCapEquation = 1
                    End If
                End If
                If HA.BearingCapEquation = 3 Then
                    ' The CPT method needs an index inside the list of CPT logs. Otherwise it
                    ' falls back to method 1, in the same way as the SPT case.
                    If DS.CPTindex < 0 Or DS.CPTindex > P3.CPTlogs.Count - 1 Or P3.CPTlogs.Count = 0 Then
                        MsgBox("CPT Record not defined for design section: " & DS.Name & ", analysis method switched to Meyerhoff/Hansen", MsgBoxStyle.OkOnly, MyProgName & ":  Warning")
                        MyXL.Add_SimpleText("CPT Record not defined for design section: " & DS.Name & ", analysis method switched to Meyerhoff/Hansen")
                        HA.BearingCapEquation = 1
                    End If
                End If
                ' Resolves the soil code to use at the tip for this stage.
                DS.Return_TempUserCode(MyN, MyIUserCode, TipSoilCode)


                ' Sets tip strengths and returns the bearing factor for the structural section,
                ' kept for reporting. RES.PallGEO(MyN) is handed to this call.
                FS_HSS_bearing = SetTipPlate_StrengthsNH_FEM3D(MyN, DS.Staging(0).S(j), MyTB, SP, MyB, DS.Staging(0).Water, DS.ProjectInfo.UnitSystem, MySoils, TipSoilCode, DS, FSbearing, FSshaft, RES.PallGEO(MyN), DS.UseCustomLineMode, False, HA, RES, P3)

                ' The tip carries no tension capacity, so both tension entries are zeroed for this
                ' stage.
                RES.MyTipPlate.CAPGEOULT_TENS(MyN) = 0#
                RES.MyTipPlate.CAPGEO_TENS(MyN) = 0#


                Dim temp_pileSTR As String = Nothing
                ' Builds the stress points along the pile using MeshForPile segments, with the
                ' shaft and bearing factors found above.
                SetAllStressPointsNH_FEM3D(MyN, MyB, MeshForPile, MySoils, TipSoilCode, DS, HA.UseSoilBonds, DS.UseCustomLineMode, False, temp_pileSTR, RES.StressPoints(MyN), FSshaft, FSbearing, MyXL, SP, HA, RES, OptionLimitSVEtoTopOfPile, P3)

                ' quasi is +1 or -1 from the sign of Fx and sets the load sense for the structural
                ' capacity calls.
                Dim quasi As Integer = 1
                If (RES.Fx(MyN) < 0) Then quasi = -1
                ' Ultimate structural capacity is always computed, whichever branch below sets the
                ' allowable.
                RES.PultSTR(MyN) = AxialCapacityWithPileSTRcode_NH_ULT(SP, quasi, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), MOD_SteelCodes.SteelCodes(DS.MySupportSteelCodeULT), DS.ProjectInfo, TimberCodes(1), P3)


                If HA.UseMobAxialForSTRcheckAxial Then
                    MyXL.Add_SimpleText("Preliminary structural pile capacities will be calculated next:")
                    MyXL.Add_SimpleText("Final structural capacities and stress checks to be determined from mobilized axial forces along pile at end.")
                End If

                Dim index As Integer
                'this should set preliminary pile strength based on code compliance
                index = DS.Staging(0).S(j).PileSTRcode
                ' A non-negative code index selects a building-code allowable. Otherwise the
                ' allowable comes from the design codes with Fs = 1/AllSTR, so AllSTR = 0.5 gives
                ' Fs = 2.
                If (index >= 0) Then
                    MyXL.Add_SimpleText("Allowable stress factor selected according to building code: " & PileSTRCodes(index).Decribe)
                    RES.PallSTR(MyN) = AxialCapacityWithPileSTRcode_NH(SP, MyN, quasi, PileSTRCodes(index), DS.ProjectInfo, MyXL, False, RES, P3.Timber, P3.Concrete, P3.RebarSteel, P3.NonHelicalSections, HA)
                    MyXL.Add_SimpleEqual("P", "DES.CAP.STR.1", Math.Round(RES.PallSTR(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                Else
                    Dim Fs As Double = 1.0#
                    Fs = 1 / HA.MyTB.AllSTR
                    If DS.Staging(0).S(j).UseWallFS Then MyXL.Add_SimpleEqual("Safety factor for structural design FS", "STR", Math.Round(Fs, 3), " used with ultimate codes only")

                    RES.PallSTR(MyN) = AxialCapacityWithPileSTRcode_NH_DES(SP, quasi, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex), DS.ProjectInfo, TimberCodes(DS.TimberCodeIndex), True, Fs, P3)
                    MyXL.Add_SimpleEqual(GREEK_ALPHA, "DES.STR", Math.Round(HA.MyTB.AllSTR, 3), " design stress factor for structural section.")
                End If
                If HA.UseMobAxialForSTRcheckAxial Then
                    MyXL.Add_SimpleText("End of preliminary structural capacity calculations.")
                End If
                ' The governing capacity is the smaller of structural and geotechnical. For
                ' example, PallSTR 400 and PallGEO 250 give Pall = 250.
                RES.Pall(MyN) = Math.Min(RES.PallSTR(MyN), RES.PallGEO(MyN))
                RES.Pult(MyN) = Math.Min(RES.PultSTR(MyN), RES.PultGEO(MyN))
                RES.ResultsExist(MyN) = True 'this needs to be in the general stream of results if everything is active
            Else

                RES.ResultsExist(MyN) = False
            End If


        End Sub

        ''' <summary>
        ''' Turns each active stage's loads into geotechnical and structural stress ratios. It
        ''' records the overall maxima and the stage where each occurs. RES capacities must already
        ''' be filled for every stage.
        ''' </summary>
        Public Sub CalculateRatiosAndPassLoads(ByRef MyL As LoadGroup, ByRef MyXL() As MyXML_Result, ByRef DS As DesignSection,
                                          OptConsiderExistingSTRcheck As Boolean, ByRef SP As Helical_Pile, ByRef RES As HelicalPileResults, ByRef HA As Helical_Analysis_Settings)
            'check each stress for internal coordination. 
            Dim I As Integer

            ' Maxima and their stage indices restart at zero, so each call finds the governing
            ' stage afresh.
            RES.StressCheckMax = 0.0#
            RES.StressCheckMaxGEO = 0.0#
            RES.StressCheckMaxSTR = 0.0#
            RES.StressCheckMaxGEOcomp = 0.0#
            RES.StressCheckMaxGEOtension = 0.0#
            RES.iSTmaxCHK = 0
            RES.iSTmaxGEO = 0
            RES.iSTmaxSTR = 0
            RES.iSTmaxGEOcomp = 0
            RES.iSTmaxGEOtension = 0
            ' Stages run over the bounds of IsActive, so MyXL needs an entry for each of them.
            For I = 0 To RES.IsActive.GetUpperBound(0)
                Dim IgnorePileFinalSTRselfweight As Boolean
                IgnorePileFinalSTRselfweight = HA.UseMobAxialForSTRcheckAxial
                If (RES.IsActive(I)) Then
                    ' Fx is stored as compression of zero or more, and FxTension as tension of
                    ' zero or less.
                    RES.Fx(I) = Math.Max(MyL.TotalLoadZcomp(I), 0.0#)
                    RES.FxTension(I) = Math.Min(MyL.TotalLoadZtension(I), 0.0#)
                    MyXL(I).Add_SimpleText("Calculate stress ratios and final pile capacities")
                    MyXL(I).Add_SimpleEqual("F", "comp", Math.Round(RES.Fx(I), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " total applied comp. force")
                    MyXL(I).Add_SimpleEqual("F", "tension", Math.Round(RES.FxTension(I), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " total applied tension force")

                    Dim Sw As Double
                    ' Design pile weight is added to compression only when weight is included and
                    ' mobilized axial forces are not used for the structural check.
                    If HA.IncludePileWeight = 1 Then
                        If (IgnorePileFinalSTRselfweight = False) Then
                            Sw = Return_DesignPileWeight(0, DS, 1, MyXL(I), 1.0, SP)
                            RES.Fx(I) += Sw
                            MyXL(I).Add_TwoParameterAdd("F", "comp", "F", "comp.ext", "F", "PILE.WEIGHT.DES.COMP", Math.Round(RES.Fx(I), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " total applied comp. force")
                        End If
                    End If
                    ' Each ratio is load divided by capacity, so Fx 300 over PallGEO 250 gives
                    ' 1.2. A capacity of zero or less sets the ratio to 100, which marks the check
                    ' as failing.
                    If (RES.PallGEO(I) > 0.0#) Then
                        RES.StressCheckGEOcomp(I) = Math.Max(RES.Fx(I), 0.0#) / RES.PallGEO(I)
                        MyXL(I).Add_TwoParameterFractionExtended("Stress check RAT", "GEO.COMP", "F", "comp", "", "R", "GEO.DES.COMP", "", Math.Round(RES.StressCheckGEOcomp(I), 3),
                                        " for geo. capacity in compression", Math.Round(RES.Fx(I), DS.ProjectInfo.RoundF), 1.0, 1.0, Math.Round(RES.PallGEO(I), DS.ProjectInfo.RoundF))

                    Else
                        MyXL(I).Add_SimpleEqual("Stress check RAT", "GEO.COMP", "100", " (set to 100 because compression geotech capacity= 0.")
                        RES.StressCheckGEOcomp(I) = 100.0#
                    End If

                    If (RES.PallGEOtension(I) > 0.0#) Then
                        ' Tension uses the magnitude of the non-positive tension force against the
                        ' tension capacity.
                        RES.StressCheckGEOtension(I) = Math.Abs(Math.Min(RES.FxTension(I), 0.0#)) / RES.PallGEOtension(I)
                        MyXL(I).Add_TwoParameterFractionExtended("Stress check RAT", "GEO.TENSION", "F", "tension", "", "R", "GEO.DES.TENSION", "", Math.Round(RES.StressCheckGEOtension(I), 3),
                                        " for geo. capacity in tension", Math.Round(Math.Abs(Math.Min(RES.FxTension(I), 0.0#)), DS.ProjectInfo.RoundF), 1.0, 1.0, Math.Round(RES.PallGEOtension(I), DS.ProjectInfo.RoundF))
                    Else
                        MyXL(I).Add_SimpleEqual("Stress check RAT", "GEO.TENSION", "100", " (set to 100 because tension geotechnical capacity= 0.")
                        RES.StressCheckGEOtension(I) = 100.0#
                    End If
                    RES.StressCheckGEO(I) = Math.Max(RES.StressCheckGEOcomp(I), RES.StressCheckGEOtension(I))

                    'set this up to enable default of using final pile capacity
                    If (Not (IgnorePileFinalSTRselfweight)) Then

                        If (RES.PallSTR(I) > 0.0#) Then
                            RES.StressCheckSTRcomp(I) = Math.Max(RES.Fx(I), 0.0#) / RES.PallSTR(I)
                            MyXL(I).Add_TwoParameterFractionExtended("Stress check RAT", "STR.COMP", "F", "comp", "", "P", "CAP.COMP.STR.DES", "", Math.Round(RES.StressCheckSTRcomp(I), 3),
                                               " structural check in compression", Math.Round(Math.Max(RES.Fx(I), 0.0#), DS.ProjectInfo.RoundF), 1.0, 1.0, Math.Round(RES.PallSTR(I), DS.ProjectInfo.RoundF))
                        Else
                            RES.StressCheckSTRcomp(I) = 100.0#
                            MyXL(I).Add_SimpleEqual("Stress check RAT", "STR.COMP", "100", " (set to 100, since compression structural capacity= 0.")
                        End If

                        ' Tension is checked against the same structural capacity as compression.
                        If (RES.PallSTR(I) > 0.0#) Then
                            RES.StressCheckSTRtension(I) = Math.Abs(Math.Min(RES.FxTension(I), 0.0#)) / RES.PallSTR(I)
                            MyXL(I).Add_TwoParameterFractionExtended("Stress check RAT", "STR.TENSION", "F", "tension", "", "P", "CAP.TENSION.STR.DES", "", Math.Round(RES.StressCheckSTRtension(I), 3),
                                               " structural check in tension", Math.Round(Math.Max(Math.Abs(RES.FxTension(I)), 0.0#), DS.ProjectInfo.RoundF), 1.0, 1.0, Math.Round(RES.PallSTR(I), DS.ProjectInfo.RoundF))
                        Else
                            RES.StressCheckSTRtension(I) = 100.0#
                            MyXL(I).Add_SimpleEqual("Stress check RAT", "STR.TENSION", "100", " (set to 100, since design structural capacity= 0.")
                        End If

                        ' This option keeps the StressCheckSTR value already stored, logged as the
                        ' lateral or bending check, and takes the larger of it and the axial
                        ' ratio.
                        If (OptConsiderExistingSTRcheck) Then
                            Dim temp As Double = System.Math.Max(RES.StressCheckSTRcomp(I), RES.StressCheckSTRtension(I))

                            MyXL(I).Add_TwoParameterMaxComma("RAR", "STR.CRIT.1", "RAT", "STR.TENSION", "RAT", "STR.COMP", Math.Round(temp, 3), " critical axial structural check.")

                            Dim temp2 As Double = System.Math.Max(RES.StressCheckSTR(I), temp)

                            MyXL(I).Add_TwoParameterMaxComma("RAR", "STR.CRIT", "RAT", "STR.LATERAL", "RAT", "STR.CRIT1", Math.Round(temp2, 3), " critical structural check with bending.")
                            RES.StressCheckSTR(I) = temp2
                        Else
                            RES.StressCheckSTR(I) = System.Math.Max(RES.StressCheckSTRcomp(I), RES.StressCheckSTRtension(I))
                            MyXL(I).Add_TwoParameterMaxComma("RAR", "STR.CRIT", "RAT", "STR.TENSION", "RAT", "STR.COMP", Math.Round(RES.StressCheckSTR(I), 3), " critical structural check.")
                        End If

                        ' With >=, a tie moves the governing structural stage to the later stage.
                        If ((RES.StressCheckSTR(I) >= RES.StressCheckMaxSTR)) Then
                            RES.iSTmaxSTR = I
                            RES.StressCheckMaxSTR = System.Math.Max(RES.StressCheckMaxSTR, RES.StressCheckSTR(I))
                        End If
                    End If
                    RES.StressCheckGEO(I) = Math.Max(RES.StressCheckGEOcomp(I), RES.StressCheckGEOtension(I))
                    MyXL(I).Add_TwoParameterMaxComma("RAR", "GEO.CRIT", "RAT", "GEO.TENSION", "RAT", "GEO.COMP", Math.Round(RES.StressCheckGEO(I), 3), " critical geotechnical check.")

                    If ((RES.StressCheckGEO(I) >= RES.StressCheckMaxGEO)) Then
                        RES.iSTmaxGEO = I
                        RES.StressCheckMaxGEO = System.Math.Max(RES.StressCheckMaxGEO, RES.StressCheckGEO(I))
                    End If

                    ' Compression ties also move to the later stage. Tension uses a strict >
                    ' below, so the first stage keeps a tie.
                    If ((RES.StressCheckGEOcomp(I) >= RES.StressCheckMaxGEOcomp)) Then
                        RES.iSTmaxGEOcomp = I
                        RES.StressCheckMaxGEOcomp = System.Math.Max(RES.StressCheckGEOcomp(I), RES.StressCheckMaxGEOcomp)
                    End If

                    If ((RES.StressCheckGEOtension(I) > RES.StressCheckMaxGEOtension)) Then
                        RES.iSTmaxGEOtension = I
                        RES.StressCheckMaxGEOtension = RES.StressCheckGEOtension(I)
                    End If
                    ' The overall ratio comes from geotechnical checks alone when structural
                    ' ratios were skipped above.
                    If (Not (IgnorePileFinalSTRselfweight)) Then
                        RES.StressCheck(I) = Math.Max(RES.StressCheckGEO(I), RES.StressCheckSTR(I))

                        MyXL(I).Add_TwoParameterMaxComma("RAR", "CRITICAL", "RAT", "GEO.CRIT", "RAT", "STR.CRIT", Math.Round(RES.StressCheck(I), 3), " critical pile check.")
                    Else
                        RES.StressCheck(I) = RES.StressCheckGEO(I)
                        MyXL(I).Add_SimpleEqual("RAR", "CRIICAL", Math.Round(RES.StressCheck(I), 3), " set from GEO only for this check.")
                    End If
                    ' A strict >, so the earliest stage with the top overall ratio stays the
                    ' governing one.
                    If ((RES.StressCheck(I) > RES.StressCheckMax)) Then
                        RES.iSTmaxCHK = I
                        RES.StressCheckMax = System.Math.Max(RES.StressCheckMax, RES.StressCheck(I))
                    End If
                End If
            Next I
        End Sub

        ''' <summary>
        ''' Runs the capacity pass for all stages 0..nST of one pile. MyXL is reallocated here, so
        ''' any logs passed in are replaced.
        ''' </summary>
        Public Sub CalculateCapacitiesBaseFEM3D(ByRef DS As DesignSection, ByRef HP() As Helical_Anchor, ByRef MySoils As List(Of soil), ByRef MyXL() As MyXML_Result, ByRef SP As Helical_Pile, ByRef RES As HelicalPileResults,
                                            ByRef nST As Integer, ByRef HA As Helical_Analysis_Settings, OptionLimitSVEtoTopOfPile As Boolean, ByRef P3 As Project3D_Deep)
            Dim I As Integer
            Dim LastStage As Integer = nST
            ' Gives nST+1 logs, one for each stage from 0 to nST.
            ReDim MyXL(LastStage)
            For I = 0 To LastStage
                MyXL(I) = New MyXML_Result
            Next I

            ' Stays -1 for non-helical piles; for helical piles it becomes the upper bound of the
            ' plate array.
            Dim hmax As Integer = -1

            If (SP.isHelical) Then
                SP.GeneratePlatePositions(P3.HelicalAnchors)
                SP.GeneratePlateResults(HP(SP.Index))
                hmax = SP.MyPlates.GetUpperBound(0)      'hmax accounts for the maximum plates defined.
            End If

            ' Result slots are prepared after plate positions are generated, so helical piles get
            ' slots for their plates.
            SP.SetupHelicalPlateRes(RES)

            CalculateUnbracedLengths3D(P3, nST, SP, RES)
            ' The pile weight is reset to zero before the stage loop runs.
            SP.PileWeight = 0
            'this is done each stage, assuming the piles do not have the same influence over the length under consideration. 
            If SP.isHelical Then
                For I = 0 To LastStage
                    Dim B As Boring
                    ' The boring is fetched at the pile's X,Y separately for each stage, so soil
                    ' at the pile can differ between stages.
                    B = P3.GetBoringAtFEM3D(SP.X, SP.Y, I)
                    Call CalculateCorrosionThickness(I, HP(SP.Index), HA, SP, RES, DS.ProjectInfo)
                    CalculateCapacities_Helical(P3, DS, SP, HA, I, HP, B, MySoils, MyXL(I), RES, OptionLimitSVEtoTopOfPile, False)
                Next
            Else
                For I = 0 To LastStage
                    Dim B As Boring
                    B = P3.GetBoringAtFEM3D(SP.X, SP.Y, I)

                    Call CalculateCapacities_NH_FEM3D(DS, I, HP, B, MySoils, MyXL(I), HA, SP, RES, OptionLimitSVEtoTopOfPile, P3)
                Next

            End If

        End Sub

    End Class

End Module
End Namespace
