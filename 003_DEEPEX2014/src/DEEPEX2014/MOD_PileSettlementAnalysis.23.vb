' Builds a stage-by-stage summary table of pile acceptance results, totals the weight of
' non-helical pile segments, and runs structural capacity checks for each stage. Results and
' report text go into HelicalPileResults arrays indexed by the stage number MyN. For the plain
' section check, CalculateStructuralCapAllStages loops over the stages and calls
' CalculateStructuralCapacityWithCodes. That method factors the axial load, compares it with
' PallSTR, runs the steel code check and then a ductile ultimate check, which lowers PultSTR. The
' stress-point overloads instead check every circle point of a StressPoint. For non-helical
' sections they first make sure the moment envelopes (Mpls/Mpl or MPLwithConc) exist, then may
' override PallSTR with a mobilized-force check.
Imports DEEPEX2014.MOD_HelicalPileResults
Imports DEEPEX2014.MOD_PileStrFactors
Imports DEEPEX2014.MOD_PileAcceptanceCriteria
Imports DEEPEX2014.MOD_PY_Full_M_Phi
Imports DeepExLinkCsharp
Imports DeepExLinkCsharp.DeepExLink
Imports TopoMarkMapProjections
Imports DeepEx2020MathLibrary

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis
    Partial Public Class PileAnalysisCalculator

        ''' <summary>
        ''' Fills S as a string grid. Row 0 holds the headers, column 0 the criterion name, column 1
        ''' the quantity label, and columns 2 onward one stage each. An active ultimate criterion
        ''' takes four rows and any other active criterion takes one. For example, one ultimate and
        ''' one other active criterion give 4+1 = 5 data rows, so S becomes (5, maxR+2).
        ''' </summary>
        Public Sub GenerateSummaryTablePYcriteria(ByRef S(,) As String, ByRef PS() As PileSettlementAcceptance, ByRef DS As DesignSection, ByRef HRES As HelicalPileResults)
            ' S is cleared first so a caller passing no criteria gets Nothing back rather than a
            ' stale table.
            S = Nothing

            If PS Is Nothing Then Exit Sub

            ' The counting pass, the label pass and the value pass must use the same increments so
            ' that each criterion's rows line up across all three loops.
            Dim iPS As Integer, numPS As Integer = PS.GetUpperBound(0), innercount As Integer, maxR As Integer, iStage As Integer
            Dim MyR As Integer = 0
            For iPS = 0 To numPS
                If PS(iPS).IsActive Then
                    If PS(iPS).IsUltimateCriterion Then MyR += 4 Else MyR += 1
                End If
            Next
            ' maxR is the last stage index in PYcriteria. Stage names are read from
            ' DS.Staging(0).S at the same indices, so both must have at least maxR+1 stages.
            maxR = HRES.PYcriteria.GetUpperBound(0)
            ' S was just set to Nothing, so Preserve keeps no data here and this simply allocates
            ' the grid.
            ReDim Preserve S(MyR, maxR + 2)

            S(0, 0) = "Stage"
            S(0, 1) = "Name"

            MyR = 0
            For iPS = 0 To numPS
                If PS(iPS).IsActive Then

                    If PS(iPS).IsUltimateCriterion Then
                        MyR += 1
                        S(MyR, 0) = PS(iPS).Name
                        S(MyR, 1) = "Pult" & " (" & DS.ProjectInfo.UnitF & ")"
                        MyR += 1
                        S(MyR, 0) = PS(iPS).Name
                        S(MyR, 1) = "Yult" & " (" & DS.ProjectInfo.UnitD & ")"
                        MyR += 1
                        S(MyR, 0) = PS(iPS).Name
                        S(MyR, 1) = "Pdes" & " (" & DS.ProjectInfo.UnitF & ")"
                        MyR += 1
                        S(MyR, 0) = PS(iPS).Name
                        S(MyR, 1) = "Ydes" & " (" & DS.ProjectInfo.UnitD & ")"
                    Else
                        MyR += 1
                        S(MyR, 0) = PS(iPS).Name
                        S(MyR, 1) = "P method"
                    End If
                End If
            Next

            For iStage = 0 To maxR
                ' The offset of 2 skips the name and label columns, so stage 0 lands in column 2.
                innercount = iStage + 2
                S(0, innercount) = DS.Staging(0).S(iStage).Name
                MyR = 0
                For iPS = 0 To numPS
                    If PS(iPS).IsActive Then

                        If PS(iPS).IsUltimateCriterion Then
                            MyR += 1
                            ' Values are indexed by iPS, the criterion's position in PS including
                            ' inactive ones, not by its row. Forces are rounded with RoundF and
                            ' displacements with RoundDX, and the rounded Double is stored as
                            ' text.
                            S(MyR, innercount) = Math.Round(HRES.PYcriteria(iStage).Pult(iPS), DS.ProjectInfo.RoundF)
                            MyR += 1
                            S(MyR, innercount) = Math.Round(HRES.PYcriteria(iStage).yUlt(iPS), DS.ProjectInfo.RoundDX)
                            MyR += 1
                            S(MyR, innercount) = Math.Round(HRES.PYcriteria(iStage).Pall(iPS), DS.ProjectInfo.RoundF)
                            MyR += 1
                            S(MyR, innercount) = Math.Round(HRES.PYcriteria(iStage).yAll(iPS), DS.ProjectInfo.RoundDX)
                        Else
                            MyR += 1
                            ' Non-ultimate criteria have no P-Y values, so each stage column shows
                            ' N/A for them.
                            S(MyR, innercount) = "N/A"
                        End If
                    End If
                Next

            Next

        End Sub

        ''' <summary>
        ''' Collects one weight per segment in HP.Li, using the non-helical section referenced by
        ''' each segment's NonHelicalIndex, in segment order. The list goes with the stage's stress
        ''' points to CalculatePileWeightOnStressPoints, which produces the result. The loop is
        ''' 1-based, so items are read at i-1.
        ''' </summary>
        Public Shared Function PileWeight_NH(ByRef MyN As Integer, ByRef LoadType As Integer, ByRef MyI As ProjectInformation,
                                            ByRef HP As Helical_Pile, ByRef HRES As HelicalPileResults, ByRef P3 As Project3D_Deep) As Double
            Dim myWall As New List(Of Double)
            For i = 1 To HP.Li.Count
                With CType(P3.NonHelicalSections.Item(HP.Li.Item(i - 1).NonHelicalIndex).getConcreteSection, ConcreteSection)
                    myWall.Add(.GetWeight(MyI, P3.Concrete, P3.Timber, P3.Steel, P3.RebarSteel))
                End With
            Next i
            Return CalculatePileWeightOnStressPoints(HRES.StressPoints(MyN), myWall, LoadType, MyI, Nothing, P3.Concrete, P3.Steel, P3.Timber, HP, P3.RebarSteel, P3.NonHelicalSections)
        End Function

        Public Sub CalculateStructuralCapAllStages(ByRef SP As Helical_Pile, ByRef DS As DesignSection, ByRef H() As Helical_Anchor,
                                                   ByRef RES As HelicalPileResults, ByRef MyAxLoads As LoadGroup, ByRef HA As Helical_Analysis_Settings)

            ' The stage count comes from the upper bound of SP.IsActive. Non-helical piles pass
            ' through the loop without any work.
            Dim myLen As Integer = SP.IsActive.GetUpperBound(0)
            For MyN As Integer = 0 To myLen
                If SP.isHelical Then
                    If SP.IsActive(MyN) Then
                        ' Each stage writes to its own report, RES.MyXML(MyN).
                        CalculateStructuralCapacityWithCodes(MyN, SP, DS, H, RES.MyXML(MyN), MyAxLoads, RES, HA)
                    End If
                End If
            Next

        End Sub

        Public Sub CalculateStructuralCapacityWithCodes(ByRef MyN As Integer, ByRef SP As Helical_Pile, ByRef DS As DesignSection, ByRef H() As Helical_Anchor,
                                                        ByRef MyXL As MyXML_Result, ByRef MyAxlLoads As LoadGroup, ByRef RES As HelicalPileResults, ByRef HA As Helical_Analysis_Settings)
            'this is typical calculation of structural capacity for pile section with capacity (usually steel), does not apply for stress points concept
            'and since this calculation is typical we will be using standard codes
            Dim BLD As BeamLoad, CHK As Beam_Check, SB As SteelBeam
            PassToSteelBeam(SB, H(SP.Index), MyN, RES, SP, DS.ProjectInfo)
            ' For example, with MyN = 7 and GetNumberOfStages returning 5, the factor settings are
            ' read from stage 5.
            Dim MyCurStage = Math.Min(MyN, DS.GetNumberOfStages) 'we use last stage to determine safety factors if stage exceed.. (in case we added stages we will keep some global FS)
            Dim LF As Double = 1 'FS for loading is get from code settings here
            Dim CheckMsg As String
            ' A positive TotalLoadZcomp means compression. Zero falls into the tension branch, and
            ' the boolean tells PassLoadToBeamLoad which case applies.
            If MyAxlLoads.TotalLoadZcomp(MyN) > 0 Then
                'loads/pile is in compression
                MyXL.Add_SimpleText("Pile is in compression for stage " & MyN)
                MyXL.Add_SimpleEqual("F", "comp", Math.Round(MyAxlLoads.TotalLoadZcomp(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                PassLoadToBeamLoad(MyAxlLoads, BLD, MyN, False)
            Else
                'loads/pile is in tension
                MyXL.Add_SimpleText("Pile is in tension for stage " & MyN)
                ' The load is negated so the reported tension is a positive number.
                MyXL.Add_SimpleEqual("F", "tension", Math.Round(-MyAxlLoads.TotalLoadZcomp(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                PassLoadToBeamLoad(MyAxlLoads, BLD, MyN, True)
            End If
            ' UseWallFS and the factor are both read from the clamped stage MyCurStage.
            If SteelCodes(DS.SteelCodeIndex).IsLRFD And DS.Staging.Item(0).S(MyCurStage).UseWallFS Then
                LF = DS.Staging.Item(0).S.Item(MyCurStage).FS_STR_Wall
                Call MultiplyBeamLoadsByFactor(BLD, LF)
                MyXL.Add_SimpleEqual("Multiply loads by load factor LF", "user", Math.Round(LF, 3), " since design code is LRFD")
            End If
            'structural check
            If RES.PallSTR(MyN) > 0 Then
                ' Area check ratio. For example, P = 120 against PallSTR = 100 gives 1.2, which
                ' triggers the warning on the next line.
                RES.StressCheckSTRcomp(MyN) = Math.Abs(BLD.P) / RES.PallSTR(MyN)
                MyXL.Add_TwoParameterFractionExtended("Stress check STR", "basic", "F", "Design", "", "P", "Design.STR", "", Math.Round(RES.StressCheckSTRcomp(MyN), 3), " (structural check)", Math.Round(Math.Abs(BLD.P), DS.ProjectInfo.RoundF), 1, 1, Math.Round(RES.PallSTR(MyN), DS.ProjectInfo.RoundF))
                If RES.StressCheckSTRcomp(MyN) > 1 Then MyXL.Add_SimpleText("Warning: Design load exceeds design structural capacity (Stress check is greater than 1.0)")
            Else
                ' A zero capacity is recorded as 100 (10000%), so this stage dominates the later
                ' Max comparisons.
                RES.StressCheckSTRcomp(MyN) = 100 '10000% stress
                MyXL.Add_SimpleText("Warning: Design load exceeds design structural capacity (Design capacity is zero, section lost due to corrosion)")
            End If
            PassBeamCheckOptions(CHK, MyN, DS, RES)
            Dim MyB As New MyXML_Result, SBC As New SteelBeamCalculator
            'principal phi, used just to determine sign...
            SBC.Analyze_SteelBeamComb(SB, BLD, CHK, CheckMsg, MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex), DS.ProjectInfo.UnitSystem, 0, False, MyXL, DS.ProjectInfo)
            If MyAxlLoads.TotalLoadZcomp(MyN) > 0 Then
                'in compression
                If RES.StressCheckSTRcomp(MyN) < CHK.StressCheck Then
                    'this means that Pallstr will be controlled by combined TorP and Axial force..
                    'this part of code will be executed only in special cases of overlapping tension and compression capacity!
                    'will be modified for stress points if needed
                    If RES.PallSTR(MyN) > 0 Then
                        ' Scales the allowable load by how much the combined check exceeds the
                        ' area check. For example, an area ratio of 0.6 and a combined ratio of
                        ' 0.8 multiply PallSTR by 0.75.
                        RES.PallSTR(MyN) *= (RES.StressCheckSTRcomp(MyN) / CHK.StressCheck)
                        MyXL.Add_TwoParameterFraction("P", "DES.STR", "P.design x STR", "basic", Math.Round(CHK.StressCheck, 3), "", Math.Round(RES.PallSTR(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                    Else
                        ' Reached only when PallSTR is zero or negative. Min keeps it at or below
                        ' the code axial capacity CHK.Pa.
                        RES.PallSTR(MyN) = Math.Min(RES.PallSTR(MyN), CHK.Pa)
                    End If
                End If
            End If
            ' The stored check is the larger of the area ratio and the code check, so it can only
            ' rise here.
            RES.StressCheckSTRcomp(MyN) = Math.Max(RES.StressCheckSTRcomp(MyN), CHK.StressCheck)

            MyXL.Add_SimpleEqual("Stress check STR", "2", Math.Round(RES.StressCheckSTRcomp(MyN), 3), " maximum from area check and buckling.")
            'now calculate ultimate structural capacity.. res.pultstr, use compatible phis for DUCTILE steel
            MyXL.Add_SimpleText("Calculate ultimate structural capacity:")
            ' Rerun with SteelCodes(2) for the ductile ultimate case. This overwrites CHK, so the
            ' design-code check results above must already be used.
            SBC.Analyze_SteelBeamComb(SB, BLD, CHK, CheckMsg, MOD_SteelCodes.SteelCodes(2), DS.ProjectInfo.UnitSystem, 0, False, MyXL, DS.ProjectInfo)
            ' Min means PultSTR can only decrease, so it must hold a prior value before this call.
            RES.PultSTR(MyN) = Math.Min(RES.PultSTR(MyN), CHK.Pa)
            MyXL.Add_SimpleEqual("P", "CAP.STR.ULT", Math.Round(RES.PultSTR(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " structural capacity")
            ' The mechanical strength check uses the design steel code again and appends to the
            ' same stage report.
            CheckMechanicalStrength(SP, H(SP.Index), MyN, DS, MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex), MyXL, RES, HA)
        End Sub
        ''' <summary>
        ''' For helical piles, checks each circle point with the steel-code routine. For non-helical
        ''' piles, it ensures the Mpls/MPL envelopes exist, checks each point, then optionally
        ''' applies a pile structural code and the mobilized-force override. In both cases, each
        ''' point's rows are appended to that stress point's existing report.
        ''' </summary>
        Public Sub CalculateStructuralCapacityWithCodesStressPoints(ByRef MyN As Integer, ByRef SP As Helical_Pile, ByRef DS As DesignSection, ByRef H() As Helical_Anchor,
                                                                    ByRef STRP As StressPoint, ByRef HA As Helical_Analysis_Settings,
                                                                    ByRef RES As HelicalPileResults, ByRef MyAxLoads As LoadGroup, ByVal OptRecalculateNHcapacityEnvelopes As Boolean, ByRef MPls() As Double, ByRef MPL() As Double, ByRef P3 As Project3D_Deep)
            ' One report per entry of STRP.PYpileRES, that is, per point checked around the pile
            ' section.
            Dim maxCricleN As Integer = STRP.PYpileRES.GetUpperBound(0), MyXL(maxCricleN) As MyXML_Result
            If SP.isHelical Then
                For i As Integer = 0 To maxCricleN Step 1
                    MyXL(i) = New MyXML_Result
                    CalculateStructuralCapacityWithCodesStressPoint(MyN, SP, DS, H, MyXL(i), STRP, i, MyAxLoads, RES)
                    ' Rows are copied only if the stress point already has a report; otherwise the
                    ' local report is dropped.
                    If (RES.StressPoints(MyN).MyXML(i) IsNot Nothing) Then
                        RES.StressPoints(MyN).MyXML(i).MyRow.AddRange(MyXL(i).MyRow)
                    End If
                Next
            Else
                ' Envelopes are recomputed when requested, or when either array has not been built
                ' yet.
                If OptRecalculateNHcapacityEnvelopes Then
                    CalculateNHsectionMNenvelopes(DS, MPls, MPL, P3, False)
                Else
                    If MPls Is Nothing Or MPL Is Nothing Then CalculateNHsectionMNenvelopes(DS, MPls, MPL, P3, False)
                End If

                For i = 0 To maxCricleN
                    MyXL(i) = New MyXML_Result

                    CalculateStructuralCapacityWithCodesStressPointNH(MyN, SP, DS, H, MyXL(i), STRP, i, (HA.UseMobAxialForSTRcheckAxial), RES, MyAxLoads, False, MPls, MPL, P3)
                    If (RES.StressPoints(MyN).MyXML(i) IsNot Nothing) Then
                        RES.StressPoints(MyN).MyXML(i).MyRow.AddRange(MyXL(i).MyRow)
                    End If
                Next
                If HA.PileSTRcode >= 0 Then
                    ' Fx below zero gives compSign = -1. Fx of zero is treated as compression.
                    Dim compSign As Integer = 1
                    If RES.Fx(MyN) < 0 Then compSign = -1
                    'apply Structural Axial Codes if any is requested!
                    RES.MyXML(MyN).Add_SimpleText("Axial capacity along all stress poins with calculated according to building code: " & MOD_PileStrFactors.PileSTRCodes(HA.PileSTRcode).Decribe)
                    ' MyXL2 collects the code calculation text, but its rows are not copied into
                    ' RES in this method.
                    Dim MyXL2 As New MyXML_Result
                    AxialCapacityWithPileSTRcode_NH(SP, MyN, compSign, PileSTRCodes(HA.PileSTRcode),
                                       DS.ProjectInfo, MyXL2, False, RES, P3.Timber, P3.Concrete, P3.RebarSteel, P3.NonHelicalSections, HA)
                End If

                If HA.UseMobAxialForSTRcheckAxial Then
                    RES.MyXML(MyN).Add_SimpleText("Axial structural capacity determined from critical location from mobilized axial force acting on pile.")
                    Dim tempStress As Double, PallMob As Double
                    ' Returns the stress ratio and sets PallMob by reference. PallMob replaces any
                    ' PallSTR set earlier, and the ratio goes to the compression or tension slot
                    ' by the sign of Fx.
                    tempStress = PerformSTRcheckMOBILIZED(STRP, PallMob)
                    RES.PallSTR(MyN) = PallMob
                    If RES.Fx(MyN) >= 0 Then
                        RES.StressCheckSTRcomp(MyN) = tempStress
                    Else
                        RES.StressCheckSTRtension(MyN) = tempStress
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Resizes both arrays to one entry per non-helical section. Section types 3 and 4 are
        ''' skipped for both parametrization and the envelope, so their entries keep the Double
        ''' default of 0. For other sections, the parametrization step can be skipped with
        ''' SkipMNenvelope while the Mpl/Mpls solve still runs.
        ''' </summary>
        Public Shared Sub CalculateNHsectionMNenvelopes(ByRef DS As DesignSection, ByRef Mpls() As Double, ByRef Mpl() As Double, ByRef P3 As Project3D_Deep, Optional SkipMNenvelope As Boolean = False)
            ReDim Mpls(P3.NonHelicalSections.Count - 1)
            ReDim Mpl(Mpls.GetUpperBound(0))
            For i As Integer = 0 To Mpls.GetUpperBound(0)
                If P3.NonHelicalSections(i).SectionType = 3 Or P3.NonHelicalSections(i).SectionType = 4 Then
                Else
                    If Not SkipMNenvelope Then
                        P3.NonHelicalSections(i).ParametrizationConcreteDetailedSection(DS.ConcCodeIndex)
                    End If
                End If
                If P3.NonHelicalSections(i).SectionType = 3 Then
                ElseIf P3.NonHelicalSections(i).SectionType = 4 Then
                Else
                    Dim srcSect As ConcreteSection = P3.NonHelicalSections(i).GetConcreteSection
                    Dim tempSect As New ConcreteSection(0)
                    ' The solver receives tempSect, filled by srcSect.Copy, rather than the stored
                    ' section object.
                    srcSect.Copy(tempSect)
                    MOD_RCsolver_Calculations.RCsolver.GetMplsMpl(tempSect, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), Mpl(i), Mpls(i), P3.RebarSteel, P3.Concrete, P3.GeneralInfo)
                End If

            Next
        End Sub


        ''' <summary>
        ''' The work depends on GeneralType. Type 0 checks all points of a non-helical section
        ''' against the shared MPLwithConc envelopes, then applies optional code and mobilized-force
        ''' steps. Type 1 checks each point with the steel-code routine. Type 2 (stone column) only
        ''' records a message. Afterwards it can copy the most critical point's report into the
        ''' stage report and update the running maxima.
        ''' </summary>
        Public Sub CalculateStructuralCapacityWithCodesStressPoints(ByRef MyN As Integer, ByRef SP As Helical_Pile, ByRef DS As DesignSection,
                ByRef H() As Helical_Anchor, ByRef STRP As StressPoint, ByRef HA As Helical_Analysis_Settings,
                ByRef RES As HelicalPileResults, ByRef MyAxLoads As LoadGroup, ByVal OptRecalcNHenvelopes As Boolean,
                ByVal OptPassCriticalToRES As Boolean, ByRef P3 As Project3D_Deep)
            'optpassCriticaltoRES will appropriately copy the most critical structural capacity calculations into results.
            Dim maxCricleN As Integer = STRP.PYpileRES.GetUpperBound(0), MyXL(maxCricleN) As MyXML_Result
            Select Case SP.GeneralType  '0 old style with PMat nh segments
                Case 0
                    If OptRecalcNHenvelopes Then
                        For i = 1 To P3.NonHelicalSections.Count
                            'removed to avoid system crash due to infinite loops
                            If P3.NonHelicalSections(i - 1).SectionType = 3 Or P3.NonHelicalSections(i - 1).SectionType = 4 Then Continue For
                            P3.NonHelicalSections(i - 1).ParametrizationConcreteDetailedSection(DS.ConcCodeIndex)
                        Next
                        If OptRecalcNHenvelopes Then SetMPlsForNonHelicalSections(DS)
                    End If
                    ' MPLwithConc is built here on first use, even when recalculation was not
                    ' requested.
                    If MPLwithConc Is Nothing Then SetMPlsForNonHelicalSections(DS)
                    For i = 0 To maxCricleN
                        MyXL(i) = New MyXML_Result
                    Next
                    CalculateStructuralCapacityWithCodesStressPointNH_AllPTS(MyN, SP, DS, H, MyXL, STRP, (HA.UseMobAxialForSTRcheckAxial), RES, MyAxLoads, HA, P3)
                    If HA.PileSTRcode >= 0 Then
                        Dim compSign As Integer = 1
                        If RES.Fx(MyN) < 0 Then compSign = -1
                        'apply Structural Axial Codes if any is requested!
                        RES.MyXML(MyN).Add_SimpleText("Axial capacity along all stress poins with calculated according to building code: " & MOD_PileStrFactors.PileSTRCodes(HA.PileSTRcode).Decribe)
                        Dim MyXL2 As New MyXML_Result
                        ' This path passes the stage's own HelicalSettings rather than HA to the
                        ' code calculation.
                        AxialCapacityWithPileSTRcode_NH(SP, MyN, compSign, PileSTRCodes(HA.PileSTRcode),
                                                        DS.ProjectInfo, MyXL2, False, RES, P3.Timber, P3.Concrete, P3.RebarSteel, P3.NonHelicalSections, DS.Staging(0).S(MyN).HelicalSettings)
                    End If
                    If HA.UseMobAxialForSTRcheckAxial Then
                        RES.MyXML(MyN).Add_SimpleText("Axial structural capacity determined from critical location from mobilized axial force acting on pile.")
                        Dim tempStress As Double, PallMob As Double
                        tempStress = PerformSTRcheckMOBILIZED(STRP, PallMob)
                        RES.PallSTR(MyN) = PallMob
                        If RES.Fx(MyN) >= 0 Then
                            RES.StressCheckSTRcomp(MyN) = tempStress
                        Else
                            RES.StressCheckSTRtension(MyN) = tempStress
                        End If
                    End If
                Case 1  'style for PYStandard pile, it has a PMat with appropriate layers or only tube part
                    For i = 0 To maxCricleN
                        MyXL(i) = New MyXML_Result
                        CalculateStructuralCapacityWithCodesStressPoint(MyN, SP, DS, H, MyXL(i), STRP, i, MyAxLoads, RES)
                    Next
                Case 2  'style for stone column, PStone material, which is handeled by the PY module completely.. no need for any other check
                    RES.MyXML(MyN).Add_SimpleText("Combined structural stress checks not available for stone columns in lateral analysis.")
            End Select
            If OptPassCriticalToRES Then
                ' critS starts at 0, so only a point with a positive StressCheck can become
                ' critical, and ties keep the first point. If every check is zero, critN stays -1
                ' and nothing is copied.
                Dim critN As Integer = -1, critS As Double
                For i = 0 To maxCricleN
                    If STRP.PYpileRES(i).StressCheck > critS Then
                        critN = i
                        critS = STRP.PYpileRES(i).StressCheck
                    End If
                Next
                If critN >= 0 Then
                    RES.MyXML(MyN).Add_SimpleText("Critical pile structural capacity equations with combined loads:")
                    ' Only the critical point's equations are added to the stage report.
                    RES.MyXML(MyN).MyRow.AddRange(MyXL(critN).MyRow)
                End If
            End If
            ' These maxima are never reset here, so repeated calls over stages keep the largest
            ' value seen. StressCheckMax also takes in the structural maximum.
            RES.StressCheckMaxSTR = System.Math.Max(RES.StressCheckMaxSTR, RES.StressCheckSTR(MyN))
            RES.StressCheckMax = System.Math.Max(RES.StressCheckMax, RES.StressCheckMaxSTR)
        End Sub

    End Class
End Module
End Namespace
