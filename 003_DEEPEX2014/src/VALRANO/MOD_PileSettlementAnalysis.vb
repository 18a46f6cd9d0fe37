Imports MathNet.Numerics.Interpolation
Imports DEEPEX2014.MODsoils
Imports My.Resources
Imports GeometryLibNet
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DEEPEX2014.MOD_Helical
Imports DEEPEX2014.MOD_HelicalPileResults
Imports DEEPEX2014.MOD_HelicalPileAnalysisSettings
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_LoadGroup
Imports DEEPEX2014.modFHWATorque
Imports DEEPEX2014.MOD_PILE_DEEPFND
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis

    'This class object contains variables only used during the calculation process for plate pullout
    '(i.e., not necessary for output)
    'Note this is meant as a container for calculation variables needed by numerous methods, and should be
    'passed by reference.
    'In the future, this type of class object will need to account for different materials (soil, rock, e.g.) and assign
    'internal parameters to the solver based on the type(s) entered by the user
    Partial Public Class PileAnalysisCalculator
        ''' <summary>
        ''' Sweeps the fixed length from the plate-string length up to Lmax in DSTEP increments. At
        ''' each depth it records the governing allowable and ultimate capacities, then sets SP.Lfix
        ''' to the first depth that carries both design loads. DSTEP must be positive or the sweep
        ''' never ends.
        ''' </summary>
        Public Sub CalculateSupportCapacityDepthAnalysis(ByRef tempSoils As List(Of Soil), ByRef SP As Helical_Pile, ByRef DepthMax As Double, ByRef DSTEP As Double, ByRef RES As HelicalPileResults, ByRef HA As Helical_Analysis_Settings, ByRef DS1 As DesignSection, ByRef MyAxLoads As LoadGroup, ByRef OptionLimitSVEtoTopOfPile As Boolean, ByRef P3 As Project3D_Deep)
            Dim LfreeMax = SP.Lfree
            Dim LplatesMax As Double = 0.0
            Dim i, j As Integer
            Dim Lfix = SP.Lfix
            Dim Lmax = Math.Max(DepthMax - LfreeMax, 0)
            'Update the LplatesMax variable to include length of plates... but only if the user wants that
            'Otherwise the zdepth arrays may come out uneven.
            RES.FdepthCOMP = Nothing
            RES.FdepthCOMP_ULT = Nothing
            RES.FdepthTEN = Nothing
            RES.Zdepth = Nothing

            Dim nact = SP.IsActive.GetUpperBound(0)
            ' Scratch results, one per stage index 0..nact, so the sweep does not overwrite
            ' RES.MyXML.
            Dim TempMyXML_Result(nact) As MyXML_Result
            If (P3.HelicalAnchors(SP.Index).UseDifferentPlates = True) Then
                ' The first plate's spacing is skipped: only the gaps after plate 0 add length.
                For j = 0 To P3.HelicalAnchors(SP.Index).MyPlates.Count - 1
                    If (j > 0) Then
                        LplatesMax = LplatesMax + P3.HelicalAnchors(SP.Index).MyPlates(j).S
                    End If
                Next
            Else
                ' Uniform plates: spacing times the number of gaps, e.g. S = 3 with 4 helices
                ' gives 9.
                LplatesMax = P3.HelicalAnchors(SP.Index).MyPlates(0).S * (P3.HelicalAnchors(SP.Index).Nhelix - 1)
            End If

            LplatesMax = LplatesMax + P3.HelicalAnchors(SP.Index).InitialOffset
            If P3.HelicalAnchors(SP.Index).HasExternalPipe Then LplatesMax = LplatesMax + SP.Lexternal
            ' Lmax is never below LplatesMax, so the sweep runs at least once and RES.Zdepth holds
            ' at least one entry when its upper bound is read after the loop.
            Lmax = Math.Max(Lmax, LplatesMax)


            nact = SP.IsActive.GetUpperBound(0)
            j = -1
            If HA.Settlement_UseForOptimization Then
                'GO "+1" ABOVE ENDPOINT FOR THE OPTIMIZE ROUTINE
                For Lstep As Double = LplatesMax To Lmax Step DSTEP
                    SP.Lfix = Lstep
                    CalculateCapacitiesBase(DS1, P3.HelicalAnchors, P3.Borings(DS1.BoringIndex), tempSoils, TempMyXML_Result, SP, RES, nact, HA, OptionLimitSVEtoTopOfPile, P3)
                    j = j + 1
                    ' Each depth grows the arrays by one; the slots for 0..j-1 are kept.
                    ReDim Preserve RES.FdepthCOMP(j), RES.FdepthCOMP_ULT(j), RES.FdepthTEN(j), RES.FdepthTEN_ULT(j), RES.Zdepth(j)
                    ' Zdepth is the total depth including the free length; Lstep alone is the
                    ' embedded part.
                    RES.Zdepth(j) = LfreeMax + Lstep
                    ' The smallest entry over the result arrays governs, so each depth stores the
                    ' weakest case.
                    RES.FdepthCOMP(j) = Array_FindMin(RES.PallGEO)
                    RES.FdepthCOMP_ULT(j) = Array_FindMin(RES.PultGEO)
                    RES.FdepthTEN(j) = Array_FindMin(RES.PallGEOtension)
                    RES.FdepthTEN_ULT(j) = Array_FindMin(RES.PultGEOtension)

                    PerformSettlementAnalysis(tempSoils, SP, DS1, HA, RES, P3.Concrete, P3.RebarSteel, P3.Borings, P3.HelicalAnchors, P3.NonHelicalSections, P3.Timber)

                    SettlementAnalysis_PassCriticalValuesToDS(RES, HA)

                    SetStressRatios_PYresponseList(DS1, RES, MyAxLoads)
                    Dim PallReal As Double = 0.0
                    Dim Sflag As Boolean = PYresponseList_CriticalPallGEO(DS1, PallReal, RES, MyAxLoads)
                    If Sflag Then
                        ' A settlement-limited capacity can only lower the allowable compression,
                        ' never raise it.
                        RES.FdepthCOMP(j) = Math.Min(RES.FdepthCOMP(j), PallReal)
                    End If

                Next
                'Check to see if you need to add another point at the end
                i = RES.Zdepth.GetUpperBound(0)
                If RES.Zdepth(i) < Lmax Then
                    SP.Lfix = Lfix
                    CalculateCapacitiesBase(DS1, P3.HelicalAnchors, P3.Borings(DS1.BoringIndex), tempSoils, TempMyXML_Result, SP, RES, nact, HA, OptionLimitSVEtoTopOfPile, P3)
                    j = j + 1
                    ReDim Preserve RES.FdepthCOMP(j), RES.FdepthCOMP_ULT(j), RES.FdepthTEN(j), RES.FdepthTEN_ULT(j), RES.Zdepth(j)
                    RES.Zdepth(j) = LfreeMax + Lfix
                    RES.FdepthCOMP(j) = Array_FindMin(RES.PallGEO)
                    RES.FdepthCOMP_ULT(j) = Array_FindMin(RES.PultGEO)
                    RES.FdepthTEN(j) = Array_FindMin(RES.PallGEOtension)
                    RES.FdepthTEN_ULT(j) = Array_FindMin(RES.PultGEOtension)

                    PerformSettlementAnalysis(tempSoils, SP, DS1, HA, RES, P3.Concrete, P3.RebarSteel, P3.Borings, P3.HelicalAnchors, P3.NonHelicalSections, P3.Timber)

                    SettlementAnalysis_PassCriticalValuesToDS(RES, HA)

                    SetStressRatios_PYresponseList(DS1, RES, MyAxLoads)
                    Dim PallReal As Double = 0.0
                    Dim Sflag As Boolean = PYresponseList_CriticalPallGEO(DS1, PallReal, RES, MyAxLoads)
                    If Sflag Then
                        RES.FdepthCOMP(j) = Math.Min(RES.FdepthCOMP(j), PallReal)
                    End If

                End If
            Else
                For Lstep As Double = LplatesMax To Lmax Step DSTEP
                    SP.Lfix = Lstep
                    CalculateCapacitiesBase(DS1, P3.HelicalAnchors, P3.Borings(DS1.BoringIndex), tempSoils, TempMyXML_Result, SP, RES, nact, HA, OptionLimitSVEtoTopOfPile, P3)
                    j = j + 1
                    ReDim Preserve RES.FdepthCOMP(j), RES.FdepthCOMP_ULT(j), RES.FdepthTEN(j), RES.FdepthTEN_ULT(j), RES.Zdepth(j)
                    RES.Zdepth(j) = LfreeMax + Lstep
                    RES.FdepthCOMP(j) = Array_FindMin(RES.PallGEO)
                    RES.FdepthCOMP_ULT(j) = Array_FindMin(RES.PultGEO)
                    RES.FdepthTEN(j) = Array_FindMin(RES.PallGEOtension)
                    RES.FdepthTEN_ULT(j) = Array_FindMin(RES.PultGEOtension)
                Next
                'Check to see if we need to add another point at the end
                i = RES.Zdepth.GetUpperBound(0)
                If RES.Zdepth(i) < Lmax Then
                    SP.Lfix = Lfix
                    CalculateCapacitiesBase(DS1, P3.HelicalAnchors, P3.Borings(DS1.BoringIndex), tempSoils, TempMyXML_Result, SP, RES, nact, HA, OptionLimitSVEtoTopOfPile, P3)
                    j = j + 1
                    ReDim Preserve RES.FdepthCOMP(j), RES.FdepthCOMP_ULT(j), RES.FdepthTEN(j), RES.FdepthTEN_ULT(j), RES.Zdepth(j)
                    RES.Zdepth(j) = LfreeMax + Lfix
                    RES.FdepthCOMP(j) = Array_FindMin(RES.PallGEO)
                    RES.FdepthCOMP_ULT(j) = Array_FindMin(RES.PultGEO)
                    RES.FdepthTEN(j) = Array_FindMin(RES.PallGEOtension)
                    RES.FdepthTEN_ULT(j) = Array_FindMin(RES.PultGEOtension)
                End If
            End If


            Dim xcompAbs = Array_FindMax(MyAxLoads.TotalLoadZcomp)
            ' Tension loads are expected as negative values, so the most negative one governs,
            ' e.g. {-12, -5} gives 12 after Abs.
            Dim xtensAbs = Array_FindMin(MyAxLoads.TotalLoadZtension)
            ' A set with no positive compression load is treated as zero compression demand.
            If xcompAbs < 0 Then xcompAbs = 0
            If xtensAbs > 0 Then
                'enforce this because users might forget to make tension negative.
                xtensAbs = 0.0
            Else
                xtensAbs = Math.Abs(xtensAbs)
            End If

            For j = 0 To i
                ' Depths are checked shallowest first, so the first match is the shortest length
                ' that carries both loads.
                If (RES.FdepthCOMP(j) >= xcompAbs And RES.FdepthTEN(j) >= xtensAbs) Then
                    SP.Lfix = RES.Zdepth(j) - LfreeMax
                    ' Writes into RES.MyXML rather than the scratch array, so the stored output
                    ' describes the chosen length and not the last depth swept.
                    CalculateCapacitiesBase(DS1, P3.HelicalAnchors, P3.Borings(DS1.BoringIndex), tempSoils, RES.MyXML, SP, RES, nact, HA, OptionLimitSVEtoTopOfPile, P3)
                    Dim absTens = Array_FindMin(RES.PallGEOtension)
                    ' A depth that passes but has no positive allowable tension leaves the search
                    ' going deeper. If no depth returns here, SP.Lfix keeps the last value the
                    ' sweep gave it.
                    If absTens > 0 Then Return 'quit looking, since tension approval does not increase as Z increases, only COMP approval does.
                End If
            Next j

        End Sub


        Public Sub CalculateInstallationTorqueDepthAnalysis(ByRef DS As DesignSection, tempsoils As List(Of Soil), ByRef SP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef RES As HelicalPileResults, ByRef OptionLimitSVEtoTopOfPile As Boolean, ByRef p3 As Project3D_Deep)
            'General Path for driving depth based analysis routines - designed for plate pullout (i.e., not required to be tied in with other series of calcs)
            'This routine is meant to function in manner consistent with current calculation steps, and should be independent of other capacity calcs. 

            Dim Zcalc As Double, Ddepth As Double, Ztorque As Double, Tinterp As Double
            On Error GoTo getout
            ' Cleared before any work, so an error that jumps to getout leaves the torque marked
            ' as not calculated.
            RES.TorqueIsCalculated = False
            'Ddepth is the step size in increments of length, for changing Lfix
            Ddepth = HA.DeltaDepth

            'Zcalc is the depth used for each calculation.
            If HA.PerformDepthAnalysis = True Then
                'Need to set driving depth to max value.
                Zcalc = HA.MaxDepth
            Else
                ' Without depth analysis the sweep runs only up to the pile's current total
                ' length.
                Zcalc = SP.Lfix + SP.Lfree
            End If
            CalculateInstallationTorqueDepthAnalysis(DS, tempsoils, SP, Zcalc, Ddepth, HA, RES, OptionLimitSVEtoTopOfPile, p3)
            'THE RESULTS are in RES._____
            RES.TorqueRequired = 0.0
            If HA.PerformDepthAnalysis = True Then
                Ztorque = SP.Lfree + SP.Lfix
                ' Torque is interpolated at the actual pile depth. If the lookup fails,
                ' TorqueRequired stays 0 and the flag is cleared below.
                If Find_VALatX(RES.Ztorque, RES.TtorqueCalc, Ztorque, Tinterp, 0) Then
                    RES.TorqueRequired = Tinterp
                End If
            Else
                Dim nn = RES.TtorqueCalc.GetUpperBound(0)
                ' The last entry is the deepest point swept.
                RES.TorqueRequired = RES.TtorqueCalc(nn)
            End If
            RES.TorqueIsCalculated = True
            ' A zero or negative torque is reported as not calculated.
            If RES.TorqueRequired <= 0 Then RES.TorqueIsCalculated = False
getout:
        End Sub


        ''' <summary>
        ''' Lfix is stepped on a local copy of SP1, so the caller's pile length is not changed by
        ''' the sweep.
        ''' </summary>
        Public Sub CalculateInstallationTorqueDepthAnalysis(ByRef DS As DesignSection, ByRef tempSoils As List(Of Soil), ByRef SP1 As Helical_Pile, ByRef DepthMax As Double, ByRef DSTEP As Double, ByRef HA As Helical_Analysis_Settings, ByRef RES As HelicalPileResults, ByRef OptionLimitSVEtoTopOfPile As Boolean, ByRef P3 As Project3D_Deep)
            Dim SP As New Helical_Pile
            Dim dummy As Integer = -1
            P3.HelicalAnchors(SP1.Index).ResetNumberOfPlates(dummy)
            Helical_Pile.CopySupport(SP1, SP, False, True)
            ' Reduced to a single stage, matching the stage index 0 passed to the capacity and
            ' torque calls below.
            SP.Redim_InputDataNstages(0, True)
            RES.Redim_ResultsNstages(0, True, dummy)
            SP.isHelical = True
            Dim LfreeMax = SP.Lfree
            Dim LplatesMax As Double = 0.0
            Dim i, j As Integer
            Dim Lfix = SP.Lfix
            Dim Lmax = Math.Max(DepthMax - LfreeMax, 0)
            Dim NumResults As Integer
            Dim ZtorqueTemp() As Double = Nothing
            'Update the LplatesMax variable to include length of plates... but only if the user wants that
            'Otherwise the zdepth arrays may come out uneven.
            RES.FdepthCOMP = Nothing
            RES.FdepthTEN = Nothing
            RES.Zdepth = Nothing

            If P3.HelicalAnchors(SP.Index).UseDifferentPlates = True Then
                For j = 0 To P3.HelicalAnchors(SP.Index).MyPlates.Count - 1
                    If (j > 0) Then
                        LplatesMax = LplatesMax + P3.HelicalAnchors(SP.Index).MyPlates(j).S
                    End If
                Next
            Else
                LplatesMax = P3.HelicalAnchors(SP.Index).MyPlates(0).S * (P3.HelicalAnchors(SP.Index).Nhelix - 1)
            End If

            LplatesMax = LplatesMax + P3.HelicalAnchors(SP.Index).InitialOffset
            ' Unlike the capacity sweep, no external pipe length is added to the minimum here.
            Lmax = Math.Max(Lmax, LplatesMax)


            j = -1
            For Lstep As Double = LplatesMax To Lmax Step DSTEP
                SP.Lfix = Lstep
                Try
                    ' A failed capacity calculation skips this depth, so nothing is recorded
                    ' for it.
                    CalculateCapacitiesForTorque(0, DS, P3.HelicalAnchors, P3.Borings(DS.BoringIndex), tempSoils, SP, HA, RES, OptionLimitSVEtoTopOfPile, P3)   'change list parameters only
                Catch ex As Exception
                    Continue For
                End Try


                j = j + 1
                ReDim Preserve RES.FdepthCOMP(j), RES.FdepthTEN(j), ZtorqueTemp(j), RES.TtorqueCalc(j)
                ' Depths include the free length, matching the Lfree + Lfix used for interpolation
                ' in the caller.
                ZtorqueTemp(j) = LfreeMax + Lstep
                RES.FdepthCOMP(j) = Array_FindMin(RES.PallGEO)
                RES.FdepthTEN(j) = Array_FindMin(RES.PallGEOtension)

                Try
                    ' If this throws, the new slot keeps the zero that ReDim Preserve gave it.
                    RES.TtorqueCalc(j) = CalculateTorqueInstallation(0, P3.HelicalAnchors(SP.Index), DS, RES.StressPoints(0), SP, HA, RES)
                Catch ex As Exception
                    j = j
                End Try
            Next
            ' j is the upper bound of ZtorqueTemp, -1 while no depth is recorded.
            If j < 0 OrElse ZtorqueTemp(j) < Lmax Then
                SP.Lfix = Lfix
                CalculateCapacitiesForTorque(0, DS, P3.HelicalAnchors, P3.Borings(DS.BoringIndex), tempSoils, SP, HA, RES, OptionLimitSVEtoTopOfPile, P3)   'change list parameters only
                j = j + 1
                ReDim Preserve RES.FdepthCOMP(j), RES.FdepthTEN(j), ZtorqueTemp(j), RES.TtorqueCalc(j)
                ZtorqueTemp(j) = LfreeMax + Lfix
                RES.FdepthCOMP(j) = Array_FindMin(RES.PallGEO)
                RES.FdepthTEN(j) = Array_FindMin(RES.PallGEOtension)
                RES.TtorqueCalc(j) = CalculateTorqueInstallation(0, P3.HelicalAnchors(SP.Index), DS, RES.StressPoints(0), SP, HA, RES)
            End If
            NumResults = j

            'Output ready for graphics routine:
            ReDim RES.Ztorque(NumResults)
            ' Trimmed to the same NumResults + 1 entries as Ztorque, so the two arrays pair by
            ' index for interpolation.
            ReDim Preserve RES.TtorqueCalc(NumResults)
            For i = 0 To NumResults
                RES.Ztorque(i) = ZtorqueTemp(i)
            Next



        End Sub


    End Class
End Module
End Namespace
