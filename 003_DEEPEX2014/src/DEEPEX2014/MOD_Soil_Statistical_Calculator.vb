' Turns boring logs, SPT records and laboratory tests into point estimates of soil parameters,
' then groups them per soil into statistical distributions. AnalyzeBasedOnCriteriaAll runs
' AnalyzeBasedOnCriteria for each estimation set. That method rebuilds the set's result groups
' from its equation codes, merges the applicable boring indexes and calls the Perform...Checks
' methods in a fixed order. Each check appends points made by Generate... methods, which place
' every sample at an elevation, find its boring layer, apply layer and soil filters and call an
' Estimate... correlation. Unit weight, e50 and Reese k are derived from groups filled earlier, so
' that order must hold; SetDistributionGroups runs last.
Namespace DEEPEX2014
''' <summary>
''' Holds one module-wide flag and the SoilStatistic class; as Module members they are shared and
''' can be used without qualification inside the namespace.
''' </summary>
Module MOD_Soil_Statistical_Calculator
    ''' <summary>
    ''' Module-wide switch that starts True; being a Public field of a Module, any code in the
    ''' program can read or change it.
    ''' </summary>
    Public Enable_SoilEst As Boolean = True

    ''' <summary>
    ''' Has no fields of its own: every method works on the estimation set, borings, SPT records and
    ''' soils passed in, and results are written into the set's RES groups and DistributionSets. One
    ''' instance can therefore serve any number of sets in turn.
    ''' </summary>
    Public Class SoilStatistic
        Sub New()

        End Sub
        ''' <summary>
        ''' Entry point for a full run. It hands the sets to the graph module, analyses each set in
        ''' list order, then keeps the plan view's selected set index inside the list and
        ''' regenerates that view. SSET must hold at least one set: with an empty list the clamp
        ''' gives -1 and the indexed lookup that follows throws.
        ''' </summary>
        Public Sub AnalyzeBasedOnCriteriaAll(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef B As List(Of MOD_BoringClass.Boring), ByRef MySPT As List(Of MOD_SPT.SPT_Record), ByRef MySoils As List(Of MODsoils.Soil), ByRef SSET As List(Of MOD_SoilStatisticalSettings.SoilEstimationSet), ByRef GBASE As MOD_GeoTestProject.GeoBaseProject, ByRef MyI As MODprojectInfo.ProjectInformation)
            Try
                ' Graph set-up is wrapped so that any exception from it is discarded and the
                ' estimation still runs.
                Call MOD_SoilStatisticalGraphs.SoilStatisticalDrawGraph.SetDSETS(SSET)
            Catch ex As Exception

            End Try

            ' Each set is analysed on its own; AnalyzeBasedOnCriteria clears and refills that
            ' set's groups, so nothing carries over from one set to the next.
            For Each SE In SSET
                Call AnalyzeBasedOnCriteria(DS, B, MySPT, MySoils, SE, GBASE, MyI)
            Next
            ' Clamps a selection left over after sets were removed: with SetIndex 5 and three sets
            ' it becomes Min(5, 2) = 2, while a smaller index is kept as is.
            MOD_SoilStatPlanMap.SoilStatPlanView.SetIndex = Math.Min(MOD_SoilStatPlanMap.SoilStatPlanView.SetIndex, SSET.Count - 1)
            ' The plan view is rebuilt from the set at the clamped index, using the full boring
            ' list and the project information passed in.
            Call MOD_SoilStatPlanMap.SoilStatPlanView.GenerateFromSet(SSET(MOD_SoilStatPlanMap.SoilStatPlanView.SetIndex), B, MyI)

        End Sub
        ''' <summary>
        ''' Recomputes every estimate for one set. Old results are discarded first, then result
        ''' groups are created from the equation codes, and the boring list is built as the union of
        ''' SPT-linked borings and borings with geotechnical tests. The checks run in a set order
        ''' because some families are derived from groups filled earlier. DS must hold at least one
        ''' section, since its first entry supplies the project settings.
        ''' </summary>
        Public Sub AnalyzeBasedOnCriteria(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef B As List(Of MOD_BoringClass.Boring), ByRef MySPT As List(Of MOD_SPT.SPT_Record), ByRef MySoils As List(Of MODsoils.Soil), ByRef SSET As MOD_SoilStatisticalSettings.SoilEstimationSet, ByRef GBASE As MOD_GeoTestProject.GeoBaseProject, ByRef MyI As MODprojectInfo.ProjectInformation)
            ' Clearing both lists first makes a rerun replace, not append to, earlier results; the
            ' early exits below therefore leave the set empty rather than stale.
            SSET.RES.Clear()
            SSET.DistributionSets.Clear()
            ' No equation codes means no groups and no distributions for this set.
            If SSET.ListEq.Count = 0 Then Exit Sub
            ' Groups must exist before any check runs, because each check finds its target group
            ' by TypeParameter.
            Call SetResultGroups(SSET)
            Dim BLIST As New List(Of Integer)
            ' Indexes returned here and from GBASE are positions in B; every Generate method
            ' receives them as the global boring index and stores them on each point.
            BLIST = SSET.ReturnListOfApplicableBoringsForSPT(DS, B)
            Dim BLISTgeo As New List(Of Integer)
            BLISTgeo = GBASE.ReturnListOfApplicableBorings
            BLIST.AddRange(BLISTgeo)
            ' A boring with both SPT data and lab tests appears in both source lists; removing
            ' duplicates keeps each boring once so its samples are not counted twice within a
            ' check.
            Call Mod_Math.ListRemoveDuplicates(BLIST)
            ' With no borings the groups created by SetResultGroups stay empty and
            ' SetDistributionGroups is never reached, so DistributionSets stays empty.
            If BLIST.Count = 0 Then Exit Sub
            ' Relative density runs before density because PerformDensityChecks switches to
            ' deriving unit weight from the relative density group whenever that group exists.
            Call PerformRelativeDensityChecks(BLIST, DS, B, MySPT, SSET, MySoils)
            Call PerformDensityChecks(BLIST, DS, B, MySPT, SSET, MySoils, MyI)
            ' Friction angles must be in place before PerformKreeseChecks, which turns each
            ' friction point into a Reese k.
            Call PerformFrictionChecks(BLIST, DS, B, MySPT, SSET, MySoils, GBASE)


            ' Su points are produced here before PerformE50Checks, which builds each e50 point
            ' from an Su point.
            Call PerformSuChecks(BLIST, DS, B, MySPT, SSET, MySoils, GBASE)
            Call PerformEChecks(BLIST, DS, B, MySPT, SSET, MySoils)
            Call PerformE50Checks(BLIST, DS, SSET, MySoils)
            ' Reads both the friction group and the relative density group filled above, so it
            ' must stay after both.
            Call PerformKreeseChecks(BLIST, DS, SSET, MySoils, B)
            ' OCR points are built from SPT records only; the Su checks above read OCR from the
            ' GBASE profiles, not from this group.
            Call PerformOCRChecks(BLIST, DS, B, MySPT, SSET, MySoils)

            Call PerformSoilBondChecks(BLIST, DS, B, MySPT, SSET, MySoils)

            ' Runs last so every group is complete before it is split into per-soil distributions;
            ' project settings again come from the first design section.
            Call SetDistributionGroups(SSET, DS(0).ProjectInfo, MySoils)


        End Sub
        ''' <summary>
        ''' Maps each equation code to a parameter family and creates one result group per family,
        ''' in the order the families first appear in ListEq. Ranges: 0–999 friction (0), 1000–1999
        ''' Su (1), 2000–2999 unit weight (2), 3000–3999 bond (9), 4000–4999 E (4), 5000–5998
        ''' relative density (5), 6000 e50 (6), 6001–6002 Reese k (7), 7000–7499 OCR (8). Other
        ''' codes create nothing. Example: ListEq {4001, 1000, 6000, 1001} gives groups 4, 1, 6.
        ''' </summary>
        Public Sub SetResultGroups(ByRef SSET As MOD_SoilStatisticalSettings.SoilEstimationSet)
            SSET.RES.Clear()
            ' Holds the distinct family numbers; each Contains test below keeps a family once
            ' however many of its codes are listed.
            Dim ListOfOrder As New List(Of Integer)
            'ListOrder: 0,2,5,4,1,6,7,8
            For Each eq In SSET.ListEq
                ' All ranges are closed except the relative density one, which uses a strict upper
                ' bound, so code 5999 falls through every branch.
                If eq >= 2000 And eq <= 2999 Then
                    'density
                    If Not ListOfOrder.Contains(2) Then ListOfOrder.Add(2)
                ElseIf eq >= 0 And eq <= 999 Then
                    'friction angle
                    If Not ListOfOrder.Contains(0) Then ListOfOrder.Add(0)
                ElseIf eq >= 1000 And eq <= 1999 Then
                    'undrained shear strength 
                    If Not ListOfOrder.Contains(1) Then ListOfOrder.Add(1)
                ElseIf eq >= 3000 And eq <= 3999 Then
                    'SOIl-boring
                    If Not ListOfOrder.Contains(9) Then ListOfOrder.Add(9)
                ElseIf eq >= 4000 And eq <= 4999 Then
                    'elasticity
                    If Not ListOfOrder.Contains(4) Then ListOfOrder.Add(4)
                ElseIf eq >= 5000 And eq < 5999 Then
                    'relative density
                    If Not ListOfOrder.Contains(5) Then ListOfOrder.Add(5)
                ElseIf eq = 6000 Then
                    'e50
                    If Not ListOfOrder.Contains(6) Then ListOfOrder.Add(6)
                ElseIf eq >= 6001 And eq <= 6002 Then
                    'reese
                    If Not ListOfOrder.Contains(7) Then ListOfOrder.Add(7)
                ElseIf eq >= 7000 And eq <= 7499 Then
                    'ocr
                    If Not ListOfOrder.Contains(8) Then ListOfOrder.Add(8)
                End If
            Next
            ' e50 is estimated from Su points, so without an Su family its group would have no
            ' source; the family is dropped, and PerformE50Checks then finds no Su group and
            ' exits.
            If ListOfOrder.Contains(6) And Not ListOfOrder.Contains(1) Then
                'E50 requires su
                ListOfOrder.Remove(6)
            End If
            'ADD RESULT GROUPS
            If ListOfOrder.Count > 0 Then
                ' Each group gets its family in TypeParameter and a display name made of the
                ' group's own description followed by the word estimate.
                For K As Integer = 0 To ListOfOrder.Count - 1
                    Dim X As New MOD_SoilStatisticalSettings.SoilEstimateResultsGroup
                    X.TypeParameter = ListOfOrder(K)
                    X.Name = X.ReturnDescription & " estimate"
                    SSET.RES.Add(X)
                Next
            End If

        End Sub
        ''' <summary>
        ''' Splits every non-empty result group into one distribution set per soil, titled with the
        ''' family prefix and the soil name. Soils are visited from index 1 to the last, so the soil
        ''' at index 0 never gets a set. Sets whose SampleCount is 0 are not added, so soils without
        ''' points leave no trace.
        ''' </summary>
        Public Sub SetDistributionGroups(ByRef SSET As MOD_SoilStatisticalSettings.SoilEstimationSet, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MySoils As List(Of MODsoils.Soil))
            ' Last valid soil index, used as the loop's upper bound; with a single soil the loop
            ' does not run at all.
            Dim NSoils As Integer = MySoils.Count - 1
            For Each p In SSET.RES
                Dim Title_Parameter As String = ""
                Dim ItemType As Integer = -1
                ' Family numbers match those assigned by SetResultGroups; an unknown family leaves
                ' ItemType at -1 and the group is skipped below.
                Select Case p.TypeParameter
                    Case 0
                        Title_Parameter = GREEK_PHI & " estimate soil "
                        ItemType = 0
                    Case 2
                        Title_Parameter = GREEK_GAMMA & " estimate soil "
                        ItemType = 2
                    Case 5
                        Title_Parameter = "DR estimate soil "
                        ItemType = 5
                    Case 4
                        Title_Parameter = "E estimate soil "
                        ItemType = 4
                    Case 1
                        Title_Parameter = "Su estimate soil "
                        ItemType = 1
                    Case 6
                        ' This title has no trailing space, so the soil name is appended directly
                        ' after the word clays.
                        Title_Parameter = GREEK_Epsilon & "50 clays"
                        ItemType = 6
                    Case 7
                        Title_Parameter = "k.Reese estimate soil "
                        ItemType = 7
                    Case 8
                        Title_Parameter = "OCR estimates"
                        ItemType = 8
                    Case 9
                        Title_Parameter = "qBond estimates"
                        ItemType = 9
                End Select
                ' Groups without points are skipped entirely, so no per-soil work is done for
                ' families that found no samples.
                If p.v.Count > 0 And ItemType >= 0 Then
                    For IS_TYPE = 1 To NSoils
                        Dim DSET As MOD_SoilStatisticalSettings.StatisticalDistributionSet
                        DSET = p.ReturnStandardDistributionSets(IS_TYPE, ItemType, -1, -1, MyI, SSET.RANGE_PERCENT)
                        ' The returned set is labelled with soil index, title and family;
                        ' ReturnListOfItemTypes later reads the ItemType written here.
                        DSET.SoilIndex = IS_TYPE
                        DSET.Name = Title_Parameter & MySoils(IS_TYPE).Name
                        DSET.ItemType = ItemType

                        If DSET.SampleCount > 0 Then SSET.DistributionSets.Add(DSET)
                    Next
                End If
            Next
        End Sub
        ''' <summary>
        ''' Collects the family numbers present in the distribution sets of all given estimation
        ''' sets, with repeats removed, so each family that has at least one distribution appears
        ''' once.
        ''' </summary>
        Public Shared Function ReturnListOfItemTypes(ByRef S As List(Of MOD_SoilStatisticalSettings.SoilEstimationSet)) As List(Of Integer)
            Dim L As New List(Of Integer)
            For Each SX In S
                For Each b In SX.DistributionSets
                    L.Add(b.ItemType)
                Next
            Next
            Call Mod_Math.ListRemoveDuplicates(L)
            Return L
        End Function
        ''' <summary>
        ''' Fills the unit-weight group (family 2) for codes 2000–2998. When a relative density
        ''' group exists, every DR point is turned into a unit-weight point; otherwise unit weight
        ''' is estimated straight from each SPT blow count. The choice depends only on whether
        ''' family 5 was requested, so adding a relative density code to a set changes how unit
        ''' weights are computed.
        ''' </summary>
        Public Sub PerformDensityChecks(ByRef BLIST As List(Of Integer), ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef B As List(Of MOD_BoringClass.Boring), ByRef MySPT As List(Of MOD_SPT.SPT_Record), ByRef SSET As MOD_SoilStatisticalSettings.SoilEstimationSet, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation)
            '2000-2999
            'gamma <--> (Nspt,Fines Contents...) <-- Boring Data
            Dim F As New MOD_SoilStatisticalSettings.SoilEstimateResultsGroup
            ' Finds the unit-weight group; if none existed, points would go into the fresh local
            ' group and be lost. SetResultGroups creates family 2 whenever a 2000-range code is
            ' listed, and only such codes add points here.
            For Each R In SSET.RES
                If R.TypeParameter = 2 Then
                    F = R
                    Exit For
                End If
            Next
            ' Collects the relative density group that serves as the source for the derived path
            ' below.
            Dim SPR As New List(Of MOD_SoilStatisticalSettings.SoilEstimateResultsGroup)

            For Each R In SSET.RES
                If R.TypeParameter = 5 Then
                    SPR.Add(R)
                End If
            Next
            Dim nSPT As Integer
            ' No relative density family: estimate from the SPT records directly.
            If SPR.Count = 0 Then
                For Eq = 0 To SSET.ListEq.Count - 1
                    ' The equation code is not handed to GenerateDensitySPT, so each matching code
                    ' repeats the same generation and every point carries reference 2000.
                    If SSET.ListEq(Eq) >= 2000 And SSET.ListEq(Eq) < 2999 Then
                        'select EQUATION

                        For B_index_list = 0 To BLIST.Count - 1 'baslist rappresent the boring index in the Boringlist
                            Dim B_GLOBAL_INDEX As Integer = BLIST(B_index_list)  'BOre GLobal index in the list of boring

                            ' A negative index means the boring has no SPT record for this set,
                            ' and the boring is skipped.
                            Dim SPTindex As Integer = SSET.GetSPTindexFromBoring(B(B_GLOBAL_INDEX), B_GLOBAL_INDEX, DS)
                            nSPT = SPTindex
                            If Not nSPT < 0 Then
                                ' An empty soil-type list means every soil qualifies; otherwise
                                ' one pass is made per listed soil index, each keeping only layers
                                ' of that soil.
                                If SSET.ListOfSoilTypes.Count = 0 Then
                                    'ALL SOILS
                                    Dim LSPT As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                    ' Project settings always come from the first design section,
                                    ' whichever section the boring belongs to.
                                    LSPT = Me.GenerateDensitySPT(MySPT(nSPT), B(B_GLOBAL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOBAL_INDEX)
                                    If LSPT.Count > 0 Then
                                        F.v.AddRange(LSPT)
                                    End If
                                Else
                                    For IL = 0 To SSET.ListOfSoilTypes.Count - 1
                                        Dim InputSoilType As Integer = SSET.ListOfSoilTypes(IL)
                                        Dim LSPT As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                        ' LayerIndx -1 keeps all layers, leaving the soil index as
                                        ' the only filter.
                                        LSPT = Me.GenerateDensitySPT(MySPT(nSPT), B(B_GLOBAL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOBAL_INDEX, -1, InputSoilType)
                                        If LSPT.Count > 0 Then
                                            F.v.AddRange(LSPT)
                                        End If
                                    Next

                                End If
                            End If
                        Next
                    End If
                Next
            Else
                'from SDr -->gamma
                For Eq = 0 To SSET.ListEq.Count - 1
                    If SSET.ListEq(Eq) >= 2000 And SSET.ListEq(Eq) < 2999 Then
                        'select EQUATION
                        For Each SE In SPR
                            ' Each DR point becomes a unit-weight point re-labelled with family 2
                            ' and this code.
                            For Each L0 In SE.v
                                Dim Lout As New MOD_SoilStatPoint.SoilStatPoint
                                ' Starts from CloneBasic of the DR point rather than building
                                ' location and soil fields again.
                                Lout = L0.CloneBasic
                                Lout.ItemType = 2
                                Lout.EquationReference = SSET.ListEq(Eq)
                                Dim DR = L0.VAL
                                ' Fetches the blow count stored on the DR point (input type 0).
                                ' When it is absent the returned Type is negative and it is not
                                ' copied, but its val is still passed to the estimate below.
                                Dim V_In As MOD_SoilStatPoint.SoilInputVal = L0.ReturnInputValByType(0)
                                If Not V_In.Type < 0 Then
                                    Lout.InputVals.Add(V_In)
                                End If


                                ' DR is stored in percent, so it is divided by 100 and flagged as
                                ' known: a DR point of 65 enters the estimate as 0.65 with
                                ' DR_IS_DEFINED True.
                                Dim gamma As Double = EstimateSoilGTfromSPT(MySoils(L0.SoilTypeIndex).SoilType, V_In.val, Lout.MyXML, DR / 100, True, MyI.UnitSystem, MyI)
                                ' Only a positive unit weight becomes a point; the DR it came from
                                ' is recorded in percent as input type 3.
                                If gamma > 0 Then
                                    Dim V_DR As New MOD_SoilStatPoint.SoilInputVal
                                    V_DR.val = L0.VAL
                                    V_DR.Type = 3
                                    Lout.InputVals.Add(V_DR)
                                    Lout.VAL = gamma
                                    F.v.Add(Lout)
                                End If

                            Next
                        Next
                    End If
                Next
            End If

        End Sub
        ''' <summary>
        ''' Turns each sample of one SPT record into a unit-weight point at the boring's location.
        ''' Only a LayerIndx below 0 produces anything; 0 or more returns an empty list. Samples
        ''' outside the boring's layers or not matching the soil filter are skipped, and the
        ''' relative density the estimate reports back is stored beside the blow count.
        ''' </summary>
        Public Function GenerateDensitySPT(ByRef SPT As MOD_SPT.SPT_Record, ByRef B As MOD_BoringClass.Boring, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MySoils As List(Of MODsoils.Soil), ByRef Bindex As Integer, Optional LayerIndx As Integer = -1, Optional SoilTypIndx As Integer = -1) As List(Of MOD_SoilStatPoint.SoilStatPoint)
            Dim L As New List(Of MOD_SoilStatPoint.SoilStatPoint)
            Dim EnableCond As Boolean = LayerIndx < 0
            ' Declared once for the whole loop and passed by reference, so each call starts from
            ' the value the previous sample left; whatever it holds after the call is what gets
            ' recorded as DR.
            Dim DRval As Double
            If EnableCond Then
                ' GetUpperBound(0) is the last index, so an empty DP array gives -1 and no points.
                For I_SPT = 0 To SPT.DP.GetUpperBound(0)
                    ' Converts sample depth to elevation from the top of layer 1, as layers are
                    ' indexed from 1: a top at 100 and a depth of 4.5 give 95.5.
                    Dim EL As Double = B.MyLayers(1).EL - SPT.DP(I_SPT).Z
                    ' A layer index below 1 means the elevation lies outside the described layers,
                    ' so no point is made.
                    Dim LINDEX As Integer = B.LayerIndexAtEL(EL)
                    Dim cONDITION As Boolean = True
                    If LINDEX >= 1 Then
                        If LayerIndx > 0 Then
                            If Not LayerIndx = LINDEX Then cONDITION = False
                        End If
                        ' The soil filter applies only to indexes above 0, so a listed soil index
                        ' of 0 behaves like no filter.
                        If SoilTypIndx > 0 Then
                            If Not SoilTypIndx = B.MyLayers(LINDEX).LayerIndx Then cONDITION = False
                        End If
                        If cONDITION Then
                            Dim S As New MOD_SoilStatPoint.SoilStatPoint
                            Dim FR As Double = EstimateSoilGTfromSPT(MySoils(B.MyLayers(LINDEX).LayerIndx).SoilType, SPT.DP(I_SPT).SPT, S.MyXML, DRval, False, MyI.UnitSystem, MyI)
                            ' A non-positive result, including the -1 returned for unmapped soil
                            ' types, produces no point.
                            If FR > 0 Then
                                S.SoilTypeIndex = B.MyLayers(LINDEX).LayerIndx
                                S.VAL = FR
                                S.x = B.X
                                S.y = B.Y
                                S.z = EL
                                S.depth = SPT.DP(I_SPT).Z
                                S.ItemType = 2
                                ' Always reference 2000, whichever code triggered the run.
                                S.EquationReference = 2000
                                S.BoringIndex = Bindex
                                Dim NSPT As MOD_SoilStatPoint.SoilInputVal
                                NSPT.val = SPT.DP(I_SPT).SPT
                                NSPT.Type = 0
                                Dim DR As MOD_SoilStatPoint.SoilInputVal
                                ' Stored multiplied by 100, matching the derived path, which
                                ' divides a percent by 100 before calling the same estimate.
                                DR.val = DRval * 100
                                DR.Type = 3

                                S.InputVals.Add(NSPT)
                                S.InputVals.Add(DR)
                                L.Add(S)
                            End If
                        End If
                    End If
                Next
            End If
            Return L
        End Function

        ''' <summary>
        ''' Maps the soil type to the curve number passed to Soil_EST_GT_Nspt: types 0, 3 and 4 use
        ''' 0, type 2 uses 1, type 1 uses 2. Any other type, such as 5, skips the call and returns
        ''' -1, so callers make no point.
        ''' </summary>
        Public Function EstimateSoilGTfromSPT(ByRef SOILTYPE As Integer, ByRef nSPT As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef DR As Double, ByVal DR_IS_DEFINED As Boolean, ByRef UnitSystem As Integer, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim gammaT As Double = -1
            Dim U As Integer = UnitSystem
            Select Case SOILTYPE
                Case 0
                    gammaT = Soil_EST_GT_Nspt(nSPT, 0, U, DR, MyXML, DR_IS_DEFINED, MyI)
                Case 3, 4
                    gammaT = Soil_EST_GT_Nspt(nSPT, 0, U, DR, MyXML, DR_IS_DEFINED, MyI)
                Case 2
                    gammaT = Soil_EST_GT_Nspt(nSPT, 1, U, DR, MyXML, DR_IS_DEFINED, MyI)
                Case 1
                    gammaT = Soil_EST_GT_Nspt(nSPT, 2, U, DR, MyXML, DR_IS_DEFINED, MyI)
            End Select
            Return gammaT
        End Function
        ''' <summary>
        ''' Fills the friction group (family 0) for codes 0–998. The first test type reported for
        ''' each code selects the source: SPT records go through GenerateFrictionSPT, Atterberg
        ''' limits through GenerateFrictionAtterbergLimits, and any other test type adds nothing.
        ''' Angles are requested in degrees, which PerformKreeseChecks relies on.
        ''' </summary>
        Public Sub PerformFrictionChecks(ByRef BLIST As List(Of Integer), ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef B As List(Of MOD_BoringClass.Boring), ByRef MySPT As List(Of MOD_SPT.SPT_Record), ByRef SSET As MOD_SoilStatisticalSettings.SoilEstimationSet, ByRef MySoils As List(Of MODsoils.Soil), ByRef GBASE As MOD_GeoTestProject.GeoBaseProject)
            '0-999
            Dim FR_Group As New MOD_SoilStatisticalSettings.SoilEstimateResultsGroup
            For Each R In SSET.RES
                If R.TypeParameter = 0 Then
                    FR_Group = R
                    Exit For
                End If
            Next
            For Eq = 0 To SSET.ListEq.Count - 1
                If SSET.ListEq(Eq) >= 0 And SSET.ListEq(Eq) < 999 Then
                    'select EQUATION
                    Dim EQLIST As List(Of Integer) = MOD_SoilEquationList.SoilEquationReferenceList.EquationUsesTestType(SSET.ListEq(Eq))
                    ' Only the first listed test type is used, so EquationUsesTestType must return
                    ' at least one entry.
                    Select Case EQLIST(0)
                        Case MOD_SoilEquationList.SoilEquationReferenceList.TEST_TYPE_SPT
                            For B_index_list = 0 To BLIST.Count - 1 'baslist rappresent the boring index in the Boringlist
                                Dim B_GLOBAL_INDEX As Integer = BLIST(B_index_list)  'BOre GLobal index in the list of boring

                                Dim SPTindex As Integer = SSET.GetSPTindexFromBoring(B(B_GLOBAL_INDEX), B_GLOBAL_INDEX, DS)
                                If Not SPTindex < 0 Then
                                    If SSET.ListOfSoilTypes.Count = 0 Then
                                        'all soil type
                                        Dim Lsp As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                        ' The design section tied to this boring supplies the
                                        ' water elevation at the boring's X; both are looked up
                                        ' inside each soil pass even though they do not depend on
                                        ' the soil.
                                        Dim DS_INDEX As Integer = SSET.ReturnDSindex(B_GLOBAL_INDEX, DS, True)
                                        Dim ELW As Double = Water_EL(0, B(B_GLOBAL_INDEX).X, DS(DS_INDEX))
                                        Lsp = Me.GenerateFrictionSPT(MySPT(SPTindex), B(B_GLOBAL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOBAL_INDEX, SSET.ListEq(Eq), ELW, DS(DS_INDEX), False)
                                        If Lsp.Count > 0 Then
                                            FR_Group.v.AddRange(Lsp)
                                        End If
                                    Else
                                        For IL = 0 To SSET.ListOfSoilTypes.Count - 1
                                            Dim InputSoilType As Integer = SSET.ListOfSoilTypes(IL)
                                            'select soil type
                                            Dim Lsp As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                            Dim DS_INDEX As Integer = SSET.ReturnDSindex(B_GLOBAL_INDEX, DS, True)
                                            Dim ELW As Double = Water_EL(0, B(B_GLOBAL_INDEX).X, DS(DS_INDEX))
                                            Lsp = Me.GenerateFrictionSPT(MySPT(SPTindex), B(B_GLOBAL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOBAL_INDEX, SSET.ListEq(Eq), ELW, DS(DS_INDEX), False, -1, InputSoilType)
                                            If Lsp.Count > 0 Then
                                                FR_Group.v.AddRange(Lsp)
                                            End If
                                        Next
                                    End If

                                End If
                            Next
                        Case MOD_SoilEquationList.SoilEquationReferenceList.TEST_TYPE_ATTERBERG
                            For B_index_list = 0 To BLIST.Count - 1 'baslist rappresent the boring index in the Boringlist
                                Dim B_GLOBAL_INDEX As Integer = BLIST(B_index_list)  'BOre GLobal index in the list of boring
                                Dim Ltt As New List(Of MOD_GeotechTest.GeotechTest)
                                ' Atterberg tests selected for this boring index; a boring with
                                ' none is skipped.
                                Ltt = MOD_GeotechTest.GeotechTest.ReturnListBasedOnCriteria(GBASE.AtterbergLimits, -1, B_GLOBAL_INDEX)
                                If Ltt.Count > 0 Then
                                    If SSET.ListOfSoilTypes.Count = 0 Then
                                        Dim Lsp As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                        Dim DS_INDEX As Integer = SSET.ReturnDSindex(B_GLOBAL_INDEX, DS, True)
                                        Lsp = Me.GenerateFrictionAtterbergLimits(Ltt, B(B_GLOBAL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOBAL_INDEX, SSET.ListEq(Eq), False)
                                        If Lsp.Count > 0 Then
                                            FR_Group.v.AddRange(Lsp)
                                        End If
                                    Else
                                        For IL = 0 To SSET.ListOfSoilTypes.Count - 1
                                            Dim InputSoilType As Integer = SSET.ListOfSoilTypes(IL)
                                            'select soil type
                                            Dim Lsp As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                            Lsp = Me.GenerateFrictionAtterbergLimits(Ltt, B(B_GLOBAL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOBAL_INDEX, SSET.ListEq(Eq), False, -1, InputSoilType)
                                            If Lsp.Count > 0 Then
                                                FR_Group.v.AddRange(Lsp)
                                            End If
                                        Next
                                    End If

                                End If
                            Next
                    End Select
                End If

            Next

        End Sub
        ''' <summary>
        ''' Makes one friction-angle point per SPT sample that lies in a layer and passes the
        ''' filters. For each sample it computes pore pressure and effective vertical stress at the
        ''' sample elevation, then calls EstimateFrictionAngleFromSPT with the record's hammer
        ''' efficiency. Besides the blow count it stores the efficiency-corrected N60, the
        ''' overburden-corrected N1,60 when the equation produced one, and the effective stress
        ''' used.
        ''' </summary>
        Public Function GenerateFrictionSPT(ByRef SPT As MOD_SPT.SPT_Record, ByRef B As MOD_BoringClass.Boring, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MySoils As List(Of MODsoils.Soil), ByRef Bindex As Integer, ByRef SELECTED_EQUATION As Integer, ByRef ELW As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal IsRad As Boolean, Optional LayerIndx As Integer = -1, Optional SoilTypIndx As Integer = -1) As List(Of MOD_SoilStatPoint.SoilStatPoint)
            Dim L As New List(Of MOD_SoilStatPoint.SoilStatPoint)
            For I_SPT = 0 To SPT.DP.GetUpperBound(0)
                ' Elevation and layer are found as in GenerateDensitySPT, but no LayerIndx gate
                ' precedes this loop, so a positive LayerIndx restricts samples to that layer.
                Dim EL As Double = B.MyLayers(1).EL - SPT.DP(I_SPT).Z
                Dim LINDEX As Integer = B.LayerIndexAtEL(EL)
                Dim cONDITION As Boolean = True
                If LINDEX >= 1 Then
                    If LayerIndx > 0 Then
                        If Not LayerIndx = LINDEX Then cONDITION = False
                    End If
                    If SoilTypIndx > 0 Then
                        If Not SoilTypIndx = B.MyLayers(LINDEX).LayerIndx Then cONDITION = False
                    End If
                    If cONDITION Then
                        Dim S As New MOD_SoilStatPoint.SoilStatPoint
                        Dim FR As Double
                        Dim N1_60 As Double = -1
                        ' Pore pressure for stage 0 of this design section; it feeds the
                        ' effective-stress calculation, which also takes stage 0's water g value.
                        Dim U As Double = Water_UatXYZ(0, DS, B.X, EL, B.Y, DS.ProjectInfo)
                        Dim VE As Double = SVE_BASE_BORING(EL, ELW, U, B, True, MySoils, MyI, DS.Staging(0).Water.g)
                        Dim N60_NoDepthCorr As Double
                        Dim NsptUsed As Double
                        ' NsptUsed, N60_NoDepthCorr and N1_60 come back by reference and are
                        ' recorded as inputs; N1_60 stays -1 when the chosen equation does not
                        ' compute it.
                        FR = EstimateFrictionAngleFromSPT(SPT.DP(I_SPT).SPT, SPT.nEfficiency, SPT.DP(I_SPT).Z, MySoils(B.MyLayers(LINDEX).LayerIndx), VE, SELECTED_EQUATION, IsRad, DS.ProjectInfo, S.MyXML, NsptUsed, N60_NoDepthCorr, N1_60)
                        If FR > 0 Then
                            S.SoilTypeIndex = B.MyLayers(LINDEX).LayerIndx
                            S.VAL = FR
                            S.x = B.X
                            S.y = B.Y
                            S.z = EL
                            S.depth = SPT.DP(I_SPT).Z
                            S.ItemType = 0
                            S.EquationReference = SELECTED_EQUATION
                            S.BoringIndex = Bindex
                            Dim NSPT As MOD_SoilStatPoint.SoilInputVal
                            NSPT.val = SPT.DP(I_SPT).SPT
                            NSPT.Type = 0
                            Dim N60 As MOD_SoilStatPoint.SoilInputVal
                            N60.val = N60_NoDepthCorr
                            N60.Type = 9
                            Dim SVeff As MOD_SoilStatPoint.SoilInputVal
                            SVeff.val = VE
                            SVeff.Type = 5

                            S.InputVals.Add(NSPT)
                            S.InputVals.Add(N60)
                            ' N1,60 is stored only when positive, so equations that never set it
                            ' leave no type 10 input.
                            If N1_60 > 0 Then
                                Dim N1_60_Input As MOD_SoilStatPoint.SoilInputVal
                                N1_60_Input.val = N1_60
                                N1_60_Input.Type = 10
                                S.InputVals.Add(N1_60_Input)
                            End If

                            S.InputVals.Add(SVeff)
                            L.Add(S)

                        End If
                    End If
                End If
            Next
            Return L
        End Function

        ''' <summary>
        ''' Returns a friction angle from one SPT blow count. The result starts as the soil's own FR
        ''' and is replaced only when an equation branch runs, so in every other case the soil's
        ''' stored angle is returned and still becomes a point if positive. Cases 3, 5 and 8 also
        ''' hand N1,60 back through N1_60.
        ''' </summary>
        Public Function EstimateFrictionAngleFromSPT(ByRef nSPT As Integer, ByRef nEfficiency As Double, ByRef MyDepth1 As Double, ByRef MySL As MODsoils.Soil, ByRef MySVE As Double, ByRef EQ_TYPE As Integer, ByRef IsRad As Boolean, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef NsptUsed As Double, ByRef N60_NoDepthCorr As Double, ByRef N1_60 As Double) As Double

            Dim FR As Double = MySL.FR
            Dim N As Double = nSPT

            ' A blow count of 0 is raised to 0.1 so the correlations never see zero; the caller
            ' gets this value back in NsptUsed.
            N = Math.Max(N, 0.1)
            NsptUsed = N
            N1_60 = -1
            ' Efficiency correction to a 60% hammer with no depth correction: N 20 with efficiency
            ' 75 gives 25.
            N60_NoDepthCorr = N * nEfficiency / 60
            ' Soil types 1 and 5 skip every branch below and keep MySL.FR.
            If Not MySL.SoilType = 1 And Not MySL.SoilType = 5 Then  'clays and rocks
                With MyXL
                    .Add_SimpleEqual("N", "SPT", Math.Round(N, 3), " at depth " & Math.Round(MyDepth1, 3) & MyI.UnitL)
                End With
                ' The correlations need a positive effective stress; otherwise the soil's stored
                ' angle is returned.
                If MySVE > 0 Then
                    'FOR THIS METHOD WE ARE NOT REQUIRING EQUATION, ANY ONE WORKS FOR IGHM

                    Select Case EQ_TYPE
                        ' Uses the efficiency-corrected N60 together with the effective stress.
                        Case 1
                            Dim KSF As Double = 100.0
                            If Not MyI.UnitSystem = 2 Then
                                KSF = KSF * UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S
                            End If
                            FR = MODsoils.EstimateFrictionFromSPT(N60_NoDepthCorr, MySVE, MyI, IsRad, MyXL)

                        ' Uses the raw blow count rather than N60.
                        Case 2
                            FR = MODsoils.EstimateFrictionFromSPT_Ftc(N, MySVE, MyI, IsRad, MyXL)

                        ' Corrects N to N1,60 with Soil_EST_N60_LiaoWhitman and a 100 reference,
                        ' then applies the Kulhawy-Chen form; the corrected value is also handed
                        ' back to the caller.
                        Case 3
                            Dim N160 As Double
                            Dim KSF As Double = 100.0
                            N160 = MODsoils.Soil_EST_N60_LiaoWhitman(N, MySVE, nEfficiency, MyI.UnitSystem, KSF, MyXL)
                            N1_60 = N160
                            FR = MODsoils.EstimateFrictionFromSPT_KullhawyChen_2007(N160, IsRad, MyXL)

                        ' Table correlation in degrees, reduced by 15% for soil type 2 and
                        ' converted to radians only when asked: 32° becomes 27.2° for type 2.
                        Case 4
                            FR = MODsoils.Soil_EST_FR_Sand_Nspt(N)
                            If MySL.SoilType = 2 Then '
                                FR *= 0.85
                            End If
                            If IsRad Then FR *= Math.PI / 180.0
                        ' The Peck correlation, kept in degrees unless radians are requested.
                        Case 9
                            FR = MODsoils.Soil_EST_FR_Peck1974_Nspt(N)
                            If IsRad Then FR *= Math.PI / 180.0
                        ' Blends two estimates by moving 40% of the way from the smaller to the
                        ' larger: 30° and 35° give 30 + 0.4 × 5 = 32°.
                        Case 5
                            Dim FR_Mayne_Mine As Double
                            Dim FR_Chen_Kulhawy As Double
                            FR_Mayne_Mine = MODsoils.Soil_EST_FR_Sand_Nspt(N)
                            If MySL.SoilType = 2 Then
                                FR_Mayne_Mine *= 0.85 'sandysilt
                            End If
                            If IsRad Then FR_Mayne_Mine *= Math.PI / 180

                            'Mayne method
                            Dim N160 As Double
                            Dim KSF As Double = 100.0
                            N160 = MODsoils.Soil_EST_N60_LiaoWhitman(N, MySVE, nEfficiency, MyI.UnitSystem, KSF, MyXL)
                            N1_60 = N160
                            FR_Chen_Kulhawy = MODsoils.EstimateFrictionFromSPT_KullhawyChen_2007(N160, IsRad, MyXL)
                            Dim Perc As Double = 0.4 'fr_ckuth.lhawy will be multiplied by 40%
                            FR = Math.Min(FR_Chen_Kulhawy, FR_Mayne_Mine) + Perc * (Math.Abs(FR_Chen_Kulhawy - FR_Mayne_Mine))
                        ' The 100 reference is rescaled by the ratio of S factors when the project
                        ' is not in unit system 2, so it is in the project's stress units before
                        ' the Kulhawy-Mayne form is applied.
                        Case 7
                            Dim KSF As Double = 100.0
                            Dim U_EFF As Double = 1
                            If Not MyI.UnitSystem = 2 Then
                                U_EFF = UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S
                                KSF = KSF * U_EFF
                            End If
                            FR = MODsoils.EstimateFrictionFromSPT_Kullhawy_Mayne_1990(N60_NoDepthCorr, IsRad, MySVE, MyXL, KSF)
                        ' Same rescaled reference as case 7, used both for the N1,60 correction
                        ' and for the Sabatini form.
                        Case 8
                            Dim N160 As Double
                            Dim KSF As Double = 100.0
                            Dim U_EFF As Double = 1
                            If Not MyI.UnitSystem = 2 Then
                                U_EFF = UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S
                                KSF = KSF * U_EFF
                            End If
                            N160 = MODsoils.Soil_EST_N60_LiaoWhitman(N, MySVE, nEfficiency, MyI.UnitSystem, KSF, MyXL)
                            N1_60 = N160
                            FR = MODsoils.EstimateFrictionFromSPT_Sabatini_2002(N160, IsRad, MySVE, MyXL, KSF)
                    End Select
                Else
                    If MySL.SoilType = 1 Then
                        Select Case EQ_TYPE
                            Case 6
                                Dim N160 As Double
                                Dim KSF As Double = 100.0
                                N160 = MODsoils.Soil_EST_N60_LiaoWhitman(N, MySVE, nEfficiency, MyI.UnitSystem, KSF, MyXL)
                                FR = MODsoils.EstimateFrictionFromSPT_Clays_Perry_1977(N160, MySVE, MyI, IsRad, MyXL)
                        End Select

                    End If

                End If

            End If
            Return FR

        End Function


        ''' <summary>
        ''' Makes friction-angle points from the plasticity index (value type 7) of each Atterberg
        ''' test in the boring. Only layers whose soil type is 1 and tests with a positive PI
        ''' qualify. The angle comes from EstimateFRcvFromPIgeneral in degrees, is converted to
        ''' radians when IsRad is set, and the PI is stored as the single input.
        ''' </summary>
        Public Function GenerateFrictionAtterbergLimits(ByRef T As List(Of MOD_GeotechTest.GeotechTest), ByRef B As MOD_BoringClass.Boring, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MySoils As List(Of MODsoils.Soil), ByRef Bindex As Integer, ByRef SELECTED_EQUATION As Integer, ByVal IsRad As Boolean, Optional LayerIndx As Integer = -1, Optional SoilTypIndx As Integer = -1) As List(Of MOD_SoilStatPoint.SoilStatPoint)
            Dim L As New List(Of MOD_SoilStatPoint.SoilStatPoint)
            For I_SPT = 0 To T.Count - 1
                ' Test depth is converted to elevation from the top of layer 1, as for SPT
                ' samples.
                Dim EL As Double = B.MyLayers(1).EL - T(I_SPT).Position.Depth
                Dim LINDEX As Integer = B.LayerIndexAtEL(EL)
                Dim cONDITION As Boolean = True
                If LINDEX >= 1 Then
                    If LayerIndx > 0 Then
                        If Not LayerIndx = LINDEX Then cONDITION = False
                    End If
                    If SoilTypIndx > 0 Then
                        If Not SoilTypIndx = B.MyLayers(LINDEX).LayerIndx Then cONDITION = False
                    End If
                    Dim PLINDEX As Double = T(I_SPT).GetValByType(7)
                    ' Overrides the other filters: any layer whose soil type is not 1 is rejected.
                    If Not MySoils(B.MyLayers(LINDEX).LayerIndx).SoilType = 1 Then  'CLAYS AND ROCKS
                        cONDITION = False
                    End If
                    ' Tests whose PI is 0 or less are skipped.
                    If cONDITION And PLINDEX > 0 Then
                        Dim S As New MOD_SoilStatPoint.SoilStatPoint
                        Dim FR As Double = Me.EstimateFRcvFromPIgeneral(SELECTED_EQUATION, PLINDEX)
                        If FR > 0 Then
                            ' The curves return degrees, so RAD is applied only when radians are
                            ' requested.
                            If IsRad Then FR = RAD(FR)
                            S.SoilTypeIndex = B.MyLayers(LINDEX).LayerIndx
                            S.VAL = FR
                            S.x = B.X
                            S.y = B.Y
                            S.z = EL
                            S.depth = T(I_SPT).Position.Depth
                            S.ItemType = 0
                            S.EquationReference = SELECTED_EQUATION
                            S.BoringIndex = Bindex
                            Dim SinVal As MOD_SoilStatPoint.SoilInputVal
                            SinVal.val = PLINDEX
                            SinVal.Type = 7
                            S.InputVals.Add(SinVal)
                            L.Add(S)
                        End If
                    End If
                End If
            Next
            Return L
        End Function
        ''' <summary>
        ''' Codes 500, 501 and 502 select curves 0, 1 and 2; any other code returns -1 and produces
        ''' no point.
        ''' </summary>
        Public Function EstimateFRcvFromPIgeneral(ByRef EQUATION As Integer, ByRef PLINDEX As Double) As Double
            Dim Fr As Double = -1
            Select Case EQUATION
                Case 500
                    Fr = EstimateFRcvFromPI(PLINDEX, 0)
                Case 501
                    Fr = EstimateFRcvFromPI(PLINDEX, 1)
                Case 502
                    Fr = EstimateFRcvFromPI(PLINDEX, 2)
            End Select
            Return Fr
        End Function
        ''' <summary>
        ''' Quadratic fits of friction angle against plasticity index; curve 2 is the mean of curves
        ''' 0 and 1. For PI 20, curve 0 gives 28.60, curve 1 gives 33.53 and curve 2 gives 31.06. A
        ''' PI above 100 returns -1 and an unknown curve number returns 0, and the caller's positive
        ''' test rejects both.
        ''' </summary>
        Public Function EstimateFRcvFromPI(ByRef PlasticityIndex As Double, ByRef CurveNumber As Integer) As Double
            If PlasticityIndex > 100 Then Return -1
            Dim F1 As Double

            Select Case CurveNumber
                Case 0
                    F1 = 0.001224 * PlasticityIndex ^ 2 - 0.273287 * PlasticityIndex + 33.572028
                Case 1
                    F1 = 0.001265 * PlasticityIndex ^ 2 - 0.276911 * PlasticityIndex + 38.565035
                Case 2

                    Dim A As Double = 0.001224 * PlasticityIndex ^ 2 - 0.273287 * PlasticityIndex + 33.572028
                    Dim B As Double = 0.001265 * PlasticityIndex ^ 2 - 0.276911 * PlasticityIndex + 38.565035
                    F1 = 0.5 * (A + B)
            End Select

            Return F1

        End Function
        ''' <summary>
        ''' Fills the Su group (family 1) for codes 1000–1998, choosing the source from the code's
        ''' first test type: SPT blow counts, OCR profiles, or Atterberg plasticity index combined
        ''' with OCR. Every branch loops over the merged boring list and then over either all soils
        ''' or each listed soil index.
        ''' </summary>
        Public Sub PerformSuChecks(ByRef BLIST As List(Of Integer), ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef B As List(Of MOD_BoringClass.Boring), ByRef MySPT As List(Of MOD_SPT.SPT_Record), ByRef SSET As MOD_SoilStatisticalSettings.SoilEstimationSet, ByRef MySoils As List(Of MODsoils.Soil), ByRef GBASE As MOD_GeoTestProject.GeoBaseProject)
            '1000-1999
            Dim SU_Group As New MOD_SoilStatisticalSettings.SoilEstimateResultsGroup
            For Each R In SSET.RES
                If R.TypeParameter = 1 Then
                    SU_Group = R
                    Exit For
                End If
            Next
            For Eq = 0 To SSET.ListEq.Count - 1
                ' The strict upper bound leaves 1999 out even though SetResultGroups counts it in
                ' the Su family.
                If SSET.ListEq(Eq) >= 1000 And SSET.ListEq(Eq) < 1999 Then
                    'select EQUATION
                    Dim EQLIST As List(Of Integer) = MOD_SoilEquationList.SoilEquationReferenceList.EquationUsesTestType(SSET.ListEq(Eq))
                    Select Case EQLIST(0)
                        Case MOD_SoilEquationList.SoilEquationReferenceList.TEST_TYPE_SPT
                            For B_index_list = 0 To BLIST.Count - 1 'baslist rappresent the boring index in the Boringlist
                                Dim B_GLOBAL_INDEX As Integer = BLIST(B_index_list)  'BOre GLobal index in the list of boring

                                Dim SPTindex As Integer = SSET.GetSPTindexFromBoring(B(B_GLOBAL_INDEX), B_GLOBAL_INDEX, DS)
                                If Not SPTindex < 0 Then
                                    If SSET.ListOfSoilTypes.Count = 0 Then
                                        'all soil type
                                        Dim Lsp As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                        Dim DS_INDEX As Integer = SSET.ReturnDSindex(B_GLOBAL_INDEX, DS, True)
                                        Dim ELW As Double = Water_EL(0, B(B_GLOBAL_INDEX).X, DS(DS_INDEX))
                                        Lsp = Me.GenerateSuSPT(MySPT(SPTindex), B(B_GLOBAL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOBAL_INDEX, SSET.ListEq(Eq), ELW, DS(DS_INDEX), False)
                                        If Lsp.Count > 0 Then
                                            SU_Group.v.AddRange(Lsp)
                                        End If
                                    Else
                                        For IL = 0 To SSET.ListOfSoilTypes.Count - 1
                                            Dim InputSoilType As Integer = SSET.ListOfSoilTypes(IL)
                                            'select soil type
                                            Dim Lsp As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                            Dim DS_INDEX As Integer = SSET.ReturnDSindex(B_GLOBAL_INDEX, DS, True)
                                            Dim ELW As Double = Water_EL(0, B(B_GLOBAL_INDEX).X, DS(DS_INDEX))
                                            Lsp = Me.GenerateSuSPT(MySPT(SPTindex), B(B_GLOBAL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOBAL_INDEX, SSET.ListEq(Eq), ELW, DS(DS_INDEX), False, -1, InputSoilType)
                                            If Lsp.Count > 0 Then
                                                SU_Group.v.AddRange(Lsp)
                                            End If
                                        Next
                                    End If

                                End If
                            Next
                        Case MOD_SoilEquationList.SoilEquationReferenceList.TEST_TYPE_OCR
                            For B_index_list = 0 To BLIST.Count - 1 'baslist rappresent the boring index in the Boringlist
                                Dim B_GLOBAL_INDEX As Integer = BLIST(B_index_list)  'BOre GLobal index in the list of boring
                                Dim Ltt As New List(Of MOD_GeotechTest.GeotechTest)
                                ' OCR profiles attached to this boring; a boring without any is
                                ' skipped.
                                Ltt = MOD_GeotechTest.GeotechTest.ReturnListBasedOnCriteria(GBASE.OCRprofiles, -1, B_GLOBAL_INDEX)
                                If Ltt.Count > 0 Then
                                    If SSET.ListOfSoilTypes.Count = 0 Then
                                        'all soil type
                                        Dim Lsp As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                        Dim DS_INDEX As Integer = SSET.ReturnDSindex(B_GLOBAL_INDEX, DS, True)
                                        Dim ELW As Double = Water_EL(0, B(B_GLOBAL_INDEX).X, DS(DS_INDEX))
                                        Lsp = Me.GenerateSuFromOCR(Ltt, B(B_GLOBAL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOBAL_INDEX, SSET.ListEq(Eq), ELW, DS(DS_INDEX), False)
                                        If Lsp.Count > 0 Then
                                            SU_Group.v.AddRange(Lsp)
                                        End If
                                    Else
                                        For IL = 0 To SSET.ListOfSoilTypes.Count - 1
                                            Dim InputSoilType As Integer = SSET.ListOfSoilTypes(IL)
                                            'select soil type
                                            Dim Lsp As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                            Dim DS_INDEX As Integer = SSET.ReturnDSindex(B_GLOBAL_INDEX, DS, True)
                                            Dim ELW As Double = Water_EL(0, B(B_GLOBAL_INDEX).X, DS(DS_INDEX))
                                            Lsp = Me.GenerateSuFromOCR(Ltt, B(B_GLOBAL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOBAL_INDEX, SSET.ListEq(Eq), ELW, DS(DS_INDEX), False, -1, InputSoilType)
                                            If Lsp.Count > 0 Then
                                                SU_Group.v.AddRange(Lsp)
                                            End If
                                        Next
                                    End If

                                End If
                            Next
                        Case MOD_SoilEquationList.SoilEquationReferenceList.TEST_TYPE_ATTERBERG
                            For B_index_list = 0 To BLIST.Count - 1 'baslist rappresent the boring index in the Boringlist
                                Dim B_GLOBAL_INDEX As Integer = BLIST(B_index_list)  'BOre GLobal index in the list of boring

                                Dim Ltt As New List(Of MOD_GeotechTest.GeotechTest)
                                Ltt = MOD_GeotechTest.GeotechTest.ReturnListBasedOnCriteria(GBASE.AtterbergLimits, -1, B_GLOBAL_INDEX)

                                ' OCR profiles are prepared for every boring: sorted by depth and
                                ' reduced with RemoveHigherDuplicatesOnSameDepth on value type 14,
                                ' before GenerateSuFromPI_OCR looks up an OCR at each PI depth.
                                Dim Ltt_ocr As New List(Of MOD_GeotechTest.GeotechTest)
                                Ltt_ocr = MOD_GeotechTest.GeotechTest.ReturnListBasedOnCriteria(GBASE.OCRprofiles, -1, B_GLOBAL_INDEX)
                                Ltt_ocr = MOD_GeotechTest.GeotechTest.SortOnDepth(Ltt_ocr)
                                Ltt_ocr = MOD_GeotechTest.GeotechTest.RemoveHigherDuplicatesOnSameDepth(Ltt_ocr, 14)

                                ' Only the plasticity tests decide whether the boring contributes;
                                ' OCR profiles are optional, and the layer OCR is used where none
                                ' applies.
                                If Ltt.Count > 0 Then
                                    If SSET.ListOfSoilTypes.Count = 0 Then
                                        'all soil type
                                        Dim Lsp As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                        Dim DS_INDEX As Integer = SSET.ReturnDSindex(B_GLOBAL_INDEX, DS, True)
                                        Dim ELW As Double = Water_EL(0, B(B_GLOBAL_INDEX).X, DS(DS_INDEX))
                                        Lsp = Me.GenerateSuFromPI_OCR(Ltt, Ltt_ocr, B(B_GLOBAL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOBAL_INDEX, SSET.ListEq(Eq), ELW, DS(DS_INDEX), False)
                                        If Lsp.Count > 0 Then
                                            SU_Group.v.AddRange(Lsp)
                                        End If
                                    Else
                                        For IL = 0 To SSET.ListOfSoilTypes.Count - 1
                                            Dim InputSoilType As Integer = SSET.ListOfSoilTypes(IL)
                                            'select soil type
                                            Dim Lsp As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                            Dim DS_INDEX As Integer = SSET.ReturnDSindex(B_GLOBAL_INDEX, DS, True)
                                            Dim ELW As Double = Water_EL(0, B(B_GLOBAL_INDEX).X, DS(DS_INDEX))
                                            Lsp = Me.GenerateSuFromPI_OCR(Ltt, Ltt_ocr, B(B_GLOBAL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOBAL_INDEX, SSET.ListEq(Eq), ELW, DS(DS_INDEX), False, -1, InputSoilType)
                                            If Lsp.Count > 0 Then
                                                SU_Group.v.AddRange(Lsp)
                                            End If
                                        Next
                                    End If

                                End If
                            Next
                    End Select
                End If

            Next

        End Sub


        ''' <summary>
        ''' Makes Su points from SPT samples in layers whose soil type is 1; other soils are
        ''' rejected even when they pass the layer and soil filters. The blow count is the only
        ''' input stored, and a result of 0 or less produces no point.
        ''' </summary>
        Public Function GenerateSuSPT(ByRef SPT As MOD_SPT.SPT_Record, ByRef B As MOD_BoringClass.Boring, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MySoils As List(Of MODsoils.Soil), ByRef Bindex As Integer, ByRef SELECTED_EQUATION As Integer, ByRef ELW As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal IsRad As Boolean, Optional LayerIndx As Integer = -1, Optional SoilTypIndx As Integer = -1) As List(Of MOD_SoilStatPoint.SoilStatPoint)
            Dim L As New List(Of MOD_SoilStatPoint.SoilStatPoint)
            For I_SPT = 0 To SPT.DP.GetUpperBound(0)
                Dim EL As Double = B.MyLayers(1).EL - SPT.DP(I_SPT).Z
                Dim LINDEX As Integer = B.LayerIndexAtEL(EL)
                Dim cONDITION As Boolean = True
                If LINDEX >= 1 Then
                    If LayerIndx > 0 Then
                        If Not LayerIndx = LINDEX Then cONDITION = False
                    End If
                    If SoilTypIndx > 0 Then
                        If Not SoilTypIndx = B.MyLayers(LINDEX).LayerIndx Then cONDITION = False
                    End If
                    ' Overrides the other filters: only soil type 1 produces Su from SPT.
                    If Not MySoils(B.MyLayers(LINDEX).LayerIndx).SoilType = 1 Then  'CLAYS AND ROCKS
                        cONDITION = False
                    End If
                    If cONDITION Then
                        Dim S As New MOD_SoilStatPoint.SoilStatPoint
                        Dim SU As Double = EstimateSuSPT(SPT.DP(I_SPT).SPT, SPT.nEfficiency, SPT.DP(I_SPT).Z, MySoils(B.MyLayers(LINDEX).LayerIndx), SELECTED_EQUATION, MyI, S.MyXML)
                        If SU > 0 Then
                            S.SoilTypeIndex = B.MyLayers(LINDEX).LayerIndx
                            S.VAL = SU
                            S.x = B.X
                            S.y = B.Y
                            S.z = EL
                            S.depth = SPT.DP(I_SPT).Z
                            S.ItemType = 1
                            S.EquationReference = SELECTED_EQUATION
                            S.BoringIndex = Bindex
                            Dim NSPT As MOD_SoilStatPoint.SoilInputVal
                            NSPT.val = SPT.DP(I_SPT).SPT
                            NSPT.Type = 0


                            S.InputVals.Add(NSPT)
                            L.Add(S)

                        End If
                    End If
                End If
            Next
            Return L
        End Function
        ''' <summary>
        ''' Returns 0 for any soil type other than 1. Codes 1000 and 1001 call the matching
        ''' correlation and divide by the project's ConvC factor; other codes leave S at 0, so no
        ''' point results.
        ''' </summary>
        Public Function EstimateSuSPT(ByRef nSPT As Integer, ByRef nEfficiency As Double, ByRef MyDepth1 As Double, ByRef MySL As MODsoils.Soil, ByRef EQ_TYPE As Integer, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
            If Not MySL.SoilType = 1 Then
                Return 0
            End If
            Dim S As Double
            Select Case EQ_TYPE

                Case 1000
                    MyXL.Add_SimpleText("Estimate undrained shear strenght according to 1990 Manual of Estimating Soil Parameters, pg. 453")
                    S = MODsoils.Soil_EST_Su_Nspt_KSF(nSPT, MyI.UnitSystem, MyXL, MyI)

                    S /= MyI.ConvC
                Case 1001
                    ' Same form as code 1000 with the coefficient 0.065 passed explicitly.
                    S = MODsoils.Soil_EST_Su_Nspt_KSF_Extended(nSPT, MyI, MyXL, 0.065)
                    S /= MyI.ConvC
                    MyXL.Add_SimpleText("Estimate undrained shear strenght according to Terzaghi-Peck, 1967")


            End Select

            Return S
        End Function

        ''' <summary>
        ''' Makes Su points from OCR profile values (type 14) of at least 1 in layers of soil type
        ''' 1. Effective vertical stress at the test elevation feeds EstimateSuFromOCR_PI with a
        ''' plasticity index of -1; with code 1003 that PI enters the ratio as 0.11 − 0.0037 =
        ''' 0.1063. The OCR is stored as the only input.
        ''' </summary>
        Public Function GenerateSuFromOCR(ByRef TL As List(Of MOD_GeotechTest.GeotechTest), ByRef B As MOD_BoringClass.Boring, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MySoils As List(Of MODsoils.Soil), ByRef Bindex As Integer, ByRef SELECTED_EQUATION As Integer, ByRef ELW As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal IsRad As Boolean, Optional LayerIndx As Integer = -1, Optional SoilTypIndx As Integer = -1) As List(Of MOD_SoilStatPoint.SoilStatPoint)
            Dim L As New List(Of MOD_SoilStatPoint.SoilStatPoint)
            For Each S In TL
                Dim EL As Double = B.MyLayers(1).EL - S.Position.Depth
                Dim LINDEX As Integer = B.LayerIndexAtEL(EL)
                Dim cONDITION As Boolean = True
                If LINDEX >= 1 Then
                    If LayerIndx > 0 Then
                        If Not LayerIndx = LINDEX Then cONDITION = False
                    End If
                    If SoilTypIndx > 0 Then
                        If Not SoilTypIndx = B.MyLayers(LINDEX).LayerIndx Then cONDITION = False
                    End If
                    If Not MySoils(B.MyLayers(LINDEX).LayerIndx).SoilType = 1 Then  'CLAYS AND ROCKS
                        cONDITION = False
                    End If
                    ' OCR is read as value type 14 from the profile test; values below 1 give no
                    ' point.
                    Dim OCR As Double = S.GetValByType(14)
                    If cONDITION And OCR >= 1 Then

                        Dim SPT As New MOD_SoilStatPoint.SoilStatPoint
                        Dim SU As Double
                        Dim U As Double = Water_UatXYZ(0, DS, B.X, ELW, EL, DS.ProjectInfo)
                        Dim VE As Double = SVE_BASE_BORING(EL, ELW, U, B, True, MySoils, MyI, DS.Staging(0).Water.g)
                        SU = EstimateSuFromOCR_PI(SELECTED_EQUATION, VE, OCR, MySoils(B.MyLayers(LINDEX).LayerIndx).KnownSoilType, MyI, -1, SPT.MyXML)
                        If SU > 0 Then
                            SPT.SoilTypeIndex = B.MyLayers(LINDEX).LayerIndx
                            SPT.VAL = SU
                            SPT.x = B.X
                            SPT.y = B.Y
                            SPT.z = EL
                            SPT.depth = S.Position.Depth
                            SPT.ItemType = 1
                            SPT.EquationReference = SELECTED_EQUATION
                            SPT.BoringIndex = Bindex
                            Dim NSPT As MOD_SoilStatPoint.SoilInputVal
                            NSPT.val = OCR
                            NSPT.Type = 14


                            SPT.InputVals.Add(NSPT)
                            L.Add(SPT)

                        End If
                    End If
                End If
            Next
            Return L
        End Function
        ''' <summary>
        ''' Makes Su points from plasticity tests in layers of soil type 1. The OCR starts as the
        ''' layer's OCR and is replaced by the profile value at the test depth when that value is at
        ''' least 1, and PI must be at least 1. Both the PI and the OCR actually used are stored, so
        ''' a point shows which OCR was applied.
        ''' </summary>
        Public Function GenerateSuFromPI_OCR(ByRef TL_PI As List(Of MOD_GeotechTest.GeotechTest), ByRef TL_OCR As List(Of MOD_GeotechTest.GeotechTest), ByRef B As MOD_BoringClass.Boring, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MySoils As List(Of MODsoils.Soil), ByRef Bindex As Integer, ByRef SELECTED_EQUATION As Integer, ByRef ELW As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal IsRad As Boolean, Optional LayerIndx As Integer = -1, Optional SoilTypIndx As Integer = -1) As List(Of MOD_SoilStatPoint.SoilStatPoint)
            Dim L As New List(Of MOD_SoilStatPoint.SoilStatPoint)
            For Each S In TL_PI
                Dim EL As Double = B.MyLayers(1).EL - S.Position.Depth
                Dim LINDEX As Integer = B.LayerIndexAtEL(EL)
                Dim cONDITION As Boolean = True
                If LINDEX >= 1 Then
                    If LayerIndx > 0 Then
                        If Not LayerIndx = LINDEX Then cONDITION = False
                    End If
                    If SoilTypIndx > 0 Then
                        If Not SoilTypIndx = B.MyLayers(LINDEX).LayerIndx Then cONDITION = False
                    End If
                    If Not MySoils(B.MyLayers(LINDEX).LayerIndx).SoilType = 1 Then  'CLAYS AND ROCKS
                        cONDITION = False
                    End If
                    ' PI is value type 7 of the plasticity test; the layer's OCR is the fallback.
                    Dim PI As Double = S.GetValByType(7)
                    Dim OCR_SOIL As Double = B.MyLayers(LINDEX).OCR
                    ' Profile value of type 14 at this test's depth; results below 1 leave the
                    ' layer OCR in place.
                    Dim OCR_AVAIL As Double = MOD_GeotechTest.GeotechTest.ReturnValAtDepth(TL_OCR, 14, S.Position.Depth)
                    If OCR_AVAIL >= 1 Then
                        OCR_SOIL = OCR_AVAIL
                    End If
                    ' Only the filters and PI ≥ 1 are checked; the OCR is used as found, whether
                    ' it came from the profile or the layer.
                    If cONDITION And PI >= 1 Then

                        Dim SPT As New MOD_SoilStatPoint.SoilStatPoint
                        Dim SU As Double
                        Dim U As Double = Water_UatXYZ(0, DS, B.X, B.Y, EL, DS.ProjectInfo)
                        Dim VE As Double = SVE_BASE_BORING(EL, ELW, U, B, True, MySoils, MyI, DS.Staging(0).Water.g)
                        SU = EstimateSuFromOCR_PI(SELECTED_EQUATION, VE, OCR_SOIL, MySoils(B.MyLayers(LINDEX).LayerIndx).KnownSoilType, MyI, PI, SPT.MyXML)
                        If SU > 0 Then
                            SPT.SoilTypeIndex = B.MyLayers(LINDEX).LayerIndx
                            SPT.VAL = SU
                            SPT.x = B.X
                            SPT.y = B.Y
                            SPT.z = EL
                            SPT.depth = S.Position.Depth
                            SPT.ItemType = 1
                            SPT.EquationReference = SELECTED_EQUATION
                            SPT.BoringIndex = Bindex
                            Dim NSPT As MOD_SoilStatPoint.SoilInputVal
                            NSPT.val = PI
                            NSPT.Type = 7
                            SPT.InputVals.Add(NSPT)
                            Dim NSPT_OCR As MOD_SoilStatPoint.SoilInputVal
                            NSPT_OCR.val = OCR_SOIL
                            NSPT_OCR.Type = 14
                            SPT.InputVals.Add(NSPT_OCR)
                            L.Add(SPT)

                        End If
                    End If
                End If
            Next
            Return L
        End Function
        ''' <summary>
        ''' Sends code 1002 to the Ladd form and 1003 to the Koutsoftas-Ladd form; any other code
        ''' returns -1. Positive results are divided by ConvC, matching EstimateSuSPT.
        ''' </summary>
        Public Function EstimateSuFromOCR_PI(ByRef EQ As Integer, ByRef sve As Double, ByRef OCR As Double, ByRef KnownSoilTypeNumber As Integer, ByRef MyI As ProjectInformation, ByRef MyPI As Double, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double

            Dim SU As Double = -1
            Select Case EQ
                Case 1002
                    SU = EstimateSu_OCR_sv_Ladd_1977(sve, OCR, KnownSoilTypeNumber)
                Case 1003
                    SU = Estimate_Su_PI_OCR_Koutsoftas_Ladd_1985(OCR, sve, MyPI, MyXL, MyI)
            End Select
            ' Results of 0 or less skip the division and are returned unchanged.
            If SU > 0 Then SU *= 1 / MyI.ConvC
            Return SU
        End Function
        ''' <summary>
        ''' Su = m · σ've · OCR^n, with m and n chosen by the known soil type; types not listed keep
        ''' m 0.23 and n 0.8. For lean clay (type 1), σ've 100 and OCR 4: 4^0.8 ≈ 3.03, so Su ≈ 0.2
        ''' × 100 × 3.03 ≈ 60.6 in the stress units of σ've.
        ''' </summary>
        Function EstimateSu_OCR_sv_Ladd_1977(ByRef sve As Double, ByRef OCR As Double, ByRef KnownSoilTypeNumber As Integer) As Double
            Dim m As Double = 0.23
            Dim n As Double = 0.8
            Select Case KnownSoilTypeNumber
                Case 2 'silt
                    m = 0.27
                    n = 0.8
                Case 3 'org silt
                    m = 0.26
                    n = 0.7465
                Case 4 'organic clay
                    m = 0.235
                    n = 0.778
                Case 1 'lean clay
                    m = 0.2
                    n = 0.8
                Case 6
                    m = 0.16
                    n = 0.764

            End Select
            Return m * sve * OCR ^ n
        End Function
        ''' <summary>
        ''' Su = (0.11 + 0.0037 PI) · OCR^0.8 · σ've. For PI 30, OCR 2 and σ've 100: 0.221 × 1.741 ≈
        ''' 0.385, so Su ≈ 38.5. Any exception yields 0, and negative results are clamped to 0,
        ''' which callers treat as no point.
        ''' </summary>
        Public Function Estimate_Su_PI_OCR_Koutsoftas_Ladd_1985(ByRef OCR As Double, ByRef SVE As Double, ByRef PIindex As Double, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim SU As Double
            Dim RATIO As Double
            Try
                'OSTEO3 PG 8-4
                RATIO = (0.11 + 0.0037 * PIindex) * OCR ^ 0.8
                SU = RATIO * SVE
                MyXL.Add_ThreeParameterMerge("S", "u", GREEK_Sigma, "ve", "", "", "", "(0.11 + 0.0037 PI)", "", "", "", "OCR", "", "0.8", "", Math.Round(SU, MyI.RoundF + 2), MyI.UnitS & ", Koutsoftas-Ladd 1985")
            Catch ex As Exception
                SU = 0
                RATIO = 0
            End Try
            Return Math.Max(SU, 0)
        End Function
        ''' <summary>
        ''' Fills the elasticity group (family 4) for codes 4000–4998. Only codes whose first test
        ''' type is SPT produce points; the OCR test-type branch adds nothing.
        ''' </summary>
        Public Sub PerformEChecks(ByRef BLIST As List(Of Integer), ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef B As List(Of MOD_BoringClass.Boring), ByRef MySPT As List(Of MOD_SPT.SPT_Record), ByRef SSET As MOD_SoilStatisticalSettings.SoilEstimationSet, ByRef MySoils As List(Of MODsoils.Soil))
            '4000-4999
            Dim E_Group As New MOD_SoilStatisticalSettings.SoilEstimateResultsGroup
            For Each R In SSET.RES
                If R.TypeParameter = 4 Then
                    E_Group = R
                    Exit For
                End If
            Next
            For Eq = 0 To SSET.ListEq.Count - 1
                If SSET.ListEq(Eq) >= 4000 And SSET.ListEq(Eq) < 4999 Then
                    'select EQUATION
                    Dim EQLIST As List(Of Integer) = MOD_SoilEquationList.SoilEquationReferenceList.EquationUsesTestType(SSET.ListEq(Eq))
                    Select Case EQLIST(0)
                        Case MOD_SoilEquationList.SoilEquationReferenceList.TEST_TYPE_SPT
                            For B_index_list = 0 To BLIST.Count - 1 'baslist rappresent the boring index in the Boringlist
                                Dim B_GLOBAL_INDEX As Integer = BLIST(B_index_list)  'BOre GLobal index in the list of boring
                                Dim SPTindex As Integer = SSET.GetSPTindexFromBoring(B(B_GLOBAL_INDEX), B_GLOBAL_INDEX, DS)
                                If Not SPTindex < 0 Then
                                    If SSET.ListOfSoilTypes.Count = 0 Then
                                        'all soil type
                                        Dim Lsp As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                        Dim DS_INDEX As Integer = SSET.ReturnDSindex(B_GLOBAL_INDEX, DS, True)
                                        Dim ELW As Double = Water_EL(0, B(B_GLOBAL_INDEX).X, DS(DS_INDEX))
                                        Lsp = Me.GenerateE_SPT(MySPT(SPTindex), B(B_GLOBAL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOBAL_INDEX, SSET.ListEq(Eq), ELW, DS(DS_INDEX), False)
                                        If Lsp.Count > 0 Then
                                            E_Group.v.AddRange(Lsp)
                                        End If
                                    Else
                                        For IL = 0 To SSET.ListOfSoilTypes.Count - 1
                                            Dim InputSoilType As Integer = SSET.ListOfSoilTypes(IL)
                                            'select soil type
                                            Dim Lsp As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                            Dim DS_INDEX As Integer = SSET.ReturnDSindex(B_GLOBAL_INDEX, DS, True)
                                            Dim ELW As Double = Water_EL(0, B(B_GLOBAL_INDEX).X, DS(DS_INDEX))
                                            Lsp = Me.GenerateE_SPT(MySPT(SPTindex), B(B_GLOBAL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOBAL_INDEX, SSET.ListEq(Eq), ELW, DS(DS_INDEX), False, -1, InputSoilType)
                                            If Lsp.Count > 0 Then
                                                E_Group.v.AddRange(Lsp)
                                            End If
                                        Next
                                    End If

                                End If
                            Next
                        Case MOD_SoilEquationList.SoilEquationReferenceList.TEST_TYPE_OCR
                    End Select
                End If
            Next

        End Sub
        ''' <summary>
        ''' Makes modulus points from SPT samples in every soil type that passes the layer and soil
        ''' filters. Effective vertical stress is computed for each sample because code 4006 needs
        ''' it; that code also returns N1,60, which is stored only when it is 0 or more.
        ''' </summary>
        Public Function GenerateE_SPT(ByRef SPT As MOD_SPT.SPT_Record, ByRef B As MOD_BoringClass.Boring, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MySoils As List(Of MODsoils.Soil), ByRef Bindex As Integer, ByRef SELECTED_EQUATION As Integer, ByRef ELW As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal IsRad As Boolean, Optional LayerIndx As Integer = -1, Optional SoilTypIndx As Integer = -1) As List(Of MOD_SoilStatPoint.SoilStatPoint)
            Dim L As New List(Of MOD_SoilStatPoint.SoilStatPoint)
            For I_SPT = 0 To SPT.DP.GetUpperBound(0)
                Dim EL As Double = B.MyLayers(1).EL - SPT.DP(I_SPT).Z
                Dim LINDEX As Integer = B.LayerIndexAtEL(EL)
                Dim cONDITION As Boolean = True
                If LINDEX >= 1 Then
                    If LayerIndx > 0 Then
                        If Not LayerIndx = LINDEX Then cONDITION = False
                    End If
                    If SoilTypIndx > 0 Then
                        If Not SoilTypIndx = B.MyLayers(LINDEX).LayerIndx Then cONDITION = False
                    End If
                    If cONDITION Then

                        Dim S As New MOD_SoilStatPoint.SoilStatPoint
                        Dim SU As Double
                        Dim N1_60 As Double = -1
                        Dim U As Double = Water_UatXYZ(0, DS, B.X, ELW, B.Y, DS.ProjectInfo)
                        Dim VE As Double = SVE_BASE_BORING(EL, ELW, U, B, True, MySoils, MyI, DS.Staging(0).Water.g)
                        SU = EstimateESPT(SPT.DP(I_SPT).SPT, SPT.nEfficiency, SPT.DP(I_SPT).Z, MySoils(B.MyLayers(LINDEX).LayerIndx), SELECTED_EQUATION, MyI, S.MyXML, VE, N1_60)
                        If SU > 0 Then
                            S.SoilTypeIndex = B.MyLayers(LINDEX).LayerIndx
                            S.VAL = SU
                            S.x = B.X
                            S.y = B.Y
                            S.z = EL
                            S.depth = SPT.DP(I_SPT).Z
                            S.ItemType = 4
                            S.EquationReference = SELECTED_EQUATION
                            S.BoringIndex = Bindex
                            Dim NSPT As MOD_SoilStatPoint.SoilInputVal
                            NSPT.val = SPT.DP(I_SPT).SPT
                            NSPT.Type = 0

                            S.InputVals.Add(NSPT)
                            If N1_60 >= 0 Then
                                Dim N160 As MOD_SoilStatPoint.SoilInputVal
                                N160.val = N1_60
                                N160.Type = 10
                                S.InputVals.Add(N160)
                            End If
                            L.Add(S)

                        End If
                    End If
                End If
            Next
            Return L
        End Function
        ''' <summary>
        ''' Returns -1 when the code does not apply to the soil type, so no point is made. 4003 and
        ''' 4004 need types 0, 3 or 4. 4001 (Randolph) and 4002 (D'Appolonia) are for type 0 only.
        ''' 4005 needs type 2. 4000 and 4006 pick the correlation from the soil type themselves.
        ''' </summary>
        Public Function EstimateESPT(ByRef nSPT As Integer, ByRef nEfficiency As Double, ByRef MyDepth1 As Double, ByRef MySL As MODsoils.Soil, ByRef EQ_TYPE As Integer, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef MySVE As Double, ByRef N1_60 As Double) As Double

            ' -1 is what a code returns when its soil-type test fails.
            Dim FR As Double = -1
            Select Case EQ_TYPE
                Case 4000
                    MyXL.Add_SimpleText("Estimate undrained shear strength according to 1990 Manual of Estimating Soil Parameters, pg. 453")
                    FR = SetElasticityFromSPT_DEEPEX(MySL.SoilType, nSPT, MyI, MyXL)
                Case 4003
                    If MySL.SoilType = 0 Or MySL.SoilType = 3 Or MySL.SoilType = 4 Then
                        FR = Soil_EST_E_BowlesSandGravel1(nSPT, MyI, MyXL)
                    End If
                Case 4004
                    If MySL.SoilType = 0 Or MySL.SoilType = 3 Or MySL.SoilType = 4 Then
                        FR = Soil_EST_E_BowlesSandGravel2(nSPT, MyI, MyXL)
                    End If
                Case 4001
                    If MySL.SoilType = 0 Then
                        FR = Soil_EST_E_RandolphNSPT(nSPT, 0.35, MyI, MyXL)
                    End If
                Case 4002
                    If MySL.SoilType = 0 Then
                        FR = Soil_EST_E_DApollonia1970(nSPT, MyI, MyXL)
                    End If
                Case 4005 'silt
                    If MySL.SoilType = 2 Then
                        FR = Soil_EST_E_BowlesSiltySand(nSPT, MyI, MyXL)
                    End If
                Case 4006 'aashto
                    ' N1,60 is written back through the by-reference parameter so GenerateE_SPT
                    ' can store it.
                    N1_60 = N1_60_AASHTO(nSPT, MySVE, MyI, nEfficiency, MyXL)
                    FR = SetElasticityFromSPT_AASHTO_LRFD8(MySL.SoilType, N1_60, MyI, MyXL, MySL.SandCharacter)


            End Select
            Return FR
        End Function
        ''' <summary>
        ''' Picks an E correlation by soil type: sand takes the smaller of the Randolph (ν 0.35) and
        ''' D'Appolonia results, gravel Bowles 2, silt the silty-sand form, IGM Bowles 1, clay
        ''' Randolph with ν 0.4. For sand with N 10: Randolph 27000, D'Appolonia 25500, so 25500 in
        ''' system-2 units. Rock and unknown types leave 0, so no point.
        ''' </summary>
        Public Function SetElasticityFromSPT_DEEPEX(ByRef MySoilType As Integer, ByRef Nvalue As Double, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
            Dim Elast_SPT As Double
            Dim MyN As Double = Nvalue
            Select Case MySoilType
                Case 0
                    MyXL.Add_SimpleText("Estimate E from SPT for a sand soil type:")
                    Dim Erand As Double
                    Dim Edap As Double
                    Erand = Soil_EST_E_RandolphNSPT(MyN, 0.35, MyI, MyXL)
                    Edap = Soil_EST_E_DApollonia1970(MyN, MyI, MyXL)
                    Elast_SPT = Math.Min(Erand, Edap)
                    MyXL.Add_TwoParameterMinComma("E", "", "E", "Randolph", "E", "Dapollonia", Math.Round(Elast_SPT, MyI.RoundF), " set from minimum value.")

                Case 3
                    MyXL.Add_SimpleText("Estimate E from SPT for a gravel or sandy gravel soil type:")
                    Elast_SPT = Soil_EST_E_BowlesSandGravel2(MyN, MyI, MyXL)
                Case 2
                    MyXL.Add_SimpleText("Estimate E from SPT for a silt/ silty sand soil type:")

                    Elast_SPT = Soil_EST_E_BowlesSiltySand(MyN, MyI, MyXL)
                Case 4
                    MyXL.Add_SimpleText("Estimate E from IGM soil type using gravel equation (approximate)")

                    Elast_SPT = Soil_EST_E_BowlesSandGravel1(MyN, MyI, MyXL)
                Case 1

                    MyXL.Add_SimpleText("Very rough estimation for clay soil type")
                    Dim nR As Double = Soil_EST_E_RandolphNSPT(MyN, 0.4, MyI, MyXL)
                    Elast_SPT = nR
                Case 5 'ROCK

            End Select
            Return Elast_SPT
        End Function
        ''' <summary>
        ''' Same soil-type mapping and correlations as SetElasticityFromSPT_DEEPEX.
        ''' </summary>
        Public Function SetElasticityFromSPT_Equation(ByRef MySoilType As Integer, ByRef Nvalue As Double, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
            Dim Elast_SPT As Double
            Dim MyN As Double = Nvalue
            Select Case MySoilType
                Case 0
                    MyXL.Add_SimpleText("Estimate E from SPT for a sand soil type:")
                    Dim Erand As Double
                    Dim Edap As Double
                    Erand = Soil_EST_E_RandolphNSPT(MyN, 0.35, MyI, MyXL)
                    Edap = Soil_EST_E_DApollonia1970(MyN, MyI, MyXL)
                    Elast_SPT = Math.Min(Erand, Edap)
                    MyXL.Add_TwoParameterMinComma("E", "", "E", "Randolph", "E", "Dapollonia", Math.Round(Elast_SPT, MyI.RoundF), " set from minimum value.")

                Case 3
                    MyXL.Add_SimpleText("Estimate E from SPT for a gravel or sandy gravel soil type:")
                    Elast_SPT = Soil_EST_E_BowlesSandGravel2(MyN, MyI, MyXL)
                Case 2
                    MyXL.Add_SimpleText("Estimate E from SPT for a silt/ silty sand soil type:")

                    Elast_SPT = Soil_EST_E_BowlesSiltySand(MyN, MyI, MyXL)
                Case 4
                    MyXL.Add_SimpleText("Estimate E from IGM soil type using gravel equation (approximate)")

                    Elast_SPT = Soil_EST_E_BowlesSandGravel1(MyN, MyI, MyXL)
                Case 1

                    MyXL.Add_SimpleText("Very rough estimation for clay soil type")
                    Dim nR As Double = Soil_EST_E_RandolphNSPT(MyN, 0.4, MyI, MyXL)
                    Elast_SPT = nR
                Case 5 'ROCK

            End Select
            Return Elast_SPT
        End Function
        ''' <summary>
        ''' Picks the AASHTO modulus line by soil type and, for sand, by SandCharacter: 0 and 1 use
        ''' the clean fine sand line, 2 the coarse sand line, and other characters leave 0. Gravel
        ''' and IGM both use the sandy gravel line, silt the silt line; clay and rock return 0, so
        ''' they yield no point.
        ''' </summary>
        Public Function SetElasticityFromSPT_AASHTO_LRFD8(ByRef MySoilType As Integer, ByRef N1_60 As Double, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef SoilCharacter As Integer) As Double
            Dim Elast_SPT As Double
            Select Case MySoilType
                Case 0
                    MyXL.Add_SimpleText("Estimate E from SPT for a sand soil type:")
                    Select Case SoilCharacter
                        Case 0, 1
                            Elast_SPT = Soil_EST_E_AASHTO8_CLEAN_FINE_SAND(N1_60, MyI, MyXL)
                        Case 2
                            Elast_SPT = Soil_EST_E_AASHTO8_COARSE_SANDS_SANDS_LITTLE_GRAVEL(N1_60, MyI, MyXL)

                    End Select


                Case 3
                    MyXL.Add_SimpleText("Estimate E from SPT for a gravel or sandy gravel soil type:")
                    Elast_SPT = Soil_EST_E_AASHTO8_COARSE_SANDY_GRAVEL_GRAVELS(N1_60, MyI, MyXL)
                Case 2
                    MyXL.Add_SimpleText("Estimate E from SPT for a silt/ silty sand soil type:")

                    Elast_SPT = Soil_EST_E_AASHTO8_SILTS(N1_60, MyI, MyXL)
                Case 4
                    MyXL.Add_SimpleText("Estimate E from IGM soil type using gravel equation (approximate)")

                    Elast_SPT = Soil_EST_E_AASHTO8_COARSE_SANDY_GRAVEL_GRAVELS(N1_60, MyI, MyXL)
                Case 1

                Case 5 'ROCK

            End Select
            Return Elast_SPT
        End Function
        Public Function EstimateEuFromOCR_PI(ByRef EQ As Integer, ByRef sve As Double, ByRef OCR As Double, ByRef MyPI As Double, ByRef KnownSoilTypeNumber As Integer, ByRef MyI As ProjectInformation) As Double
            Dim SU As Double = -1
            If SU > 0 Then SU *= 1 / MyI.ConvC
            Return SU
        End Function
        ''' <summary>
        ''' E = 2 N (1 + ν) in MPa, kept ×1000 as kPa, the native result for unit system 2. Other
        ''' systems multiply by UnitConvert(1).S / UnitConvert(system − 1).S, since UnitConvert is
        ''' indexed by unit system minus one. N 10 with ν 0.35 gives 27000 kPa.
        ''' </summary>
        Public Function Soil_EST_E_RandolphNSPT(ByRef Nspt As Double, ByRef v As Double, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
            'RANDOLPH AND MURPHY, 1985
            'PAJAMAKI 2012
            Dim E As Double = Nspt * (2 * (1 + v)) * 1000
            MyXL.Add_TwoParameterMultiply("E (MPa)", "", "2 N", "SPT", "(1+v)", "", Math.Round(E, 3), "kPa from Randolph 1981")
            MyXL.Add_SimpleEqual("N", "SPT", Nspt, " bpf (or bp30cm)")
            MyXL.Add_SimpleEqual("v", "", Math.Round(v, 3), " poisson's ratio")

            If Not MyI.UnitSystem = 2 Then
                E *= UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S
                MyXL.Add_SimpleEqual("E", "", Math.Round(E, 3), MyI.UnitS)
            End If
            Return E

        End Function
        ''' <summary>
        ''' E = 18 + 0.75 N in MPa, kept in kPa: N 20 gives 33000 before any unit conversion.
        ''' </summary>
        Public Function Soil_EST_E_DApollonia1970(ByRef Nspt As Double, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
            'UNITS=MPa
            Dim E As Double = (18 + 0.75 * Nspt) * 1000
            MyXL.Add_TwoParameterAdd("E (MPa)", "", "18", "", "0.75 N", "SPT", Math.Round(E, 3), "kPa from D'Apollonia 1970")
            MyXL.Add_SimpleEqual("N", "SPT", Nspt, " bpf (or bp30cm)")
            If Not MyI.UnitSystem = 2 Then
                E *= UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S
                MyXL.Add_SimpleEqual("E", "", Math.Round(E, 3), MyI.UnitS)
            End If

            Return E
        End Function
        ''' <summary>
        ''' E = 1.2 (N + 6) MPa: N 10 gives 19200 kPa.
        ''' </summary>
        Public Function Soil_EST_E_BowlesSandGravel1(ByRef Nspt As Double, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
            Dim E As Double = 1.2 * (Nspt + 6) * 1000
            MyXL.Add_TwoParameterAdd("E (MPa)", "", "1.2 (N", "SPT", "6)", "", Math.Round(E, 3), "kPa from Bowles 1981")
            MyXL.Add_SimpleEqual("N", "SPT", Nspt, " bpf (or bp30cm)")
            If Not MyI.UnitSystem = 2 Then
                E *= UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S
                MyXL.Add_SimpleEqual("E", "", Math.Round(E, 3), MyI.UnitS)
            End If

            Return E
        End Function
        ''' <summary>
        ''' Two branches split at N 15, the upper one adding 2 MPa: N 14 gives 12000 kPa and N 15
        ''' gives 14600, so E jumps at the threshold.
        ''' </summary>
        Public Function Soil_EST_E_BowlesSandGravel2(ByRef Nspt As Double, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
            Dim E As Double
            If Nspt < 15 Then
                E = 0.6 * (Nspt + 6) * 1000
                MyXL.Add_TwoParameterAdd("E (MPa)", "", "0.6 (N", "SPT", "6)", "", Math.Round(E, 3), "kPa, sand and gravel, from Bowles 1981, N smaller than 15")
            Else
                E = (0.6 * (Nspt + 6) + 2) * 1000
                MyXL.Add_TwoParameterAdd("E (MPa)", "", "2 + 0.6 (N", "SPT", "6)", "", Math.Round(E, 3), "kPa, sand and gravel, from Bowles 1981, N 15 or greater")
            End If
            MyXL.Add_SimpleEqual("N", "SPT", Nspt, " bpf (or bp30cm)")
            If Not MyI.UnitSystem = 2 Then
                E *= UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S
                MyXL.Add_SimpleEqual("E", "", Math.Round(E, 3), MyI.UnitS)
            End If

            Return E
        End Function
        ''' <summary>
        ''' E = 0.3 (N + 6) MPa: N 10 gives 4800 kPa; the result is rounded to one decimal after
        ''' conversion.
        ''' </summary>
        Public Function Soil_EST_E_BowlesSiltySand(ByRef Nspt As Double, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
            Dim E As Double = 0.3 * (Nspt + 6) * 1000
            MyXL.Add_TwoParameterAdd("E (MPa)", "", "0.3 (N", "SPT", "6)", "", Math.Round(E, 3), "kPa, silt and silty sand, from Bowles 1981)")
            MyXL.Add_SimpleEqual("N", "SPT", Nspt, " bpf (or bp30cm)")
            If Not MyI.UnitSystem = 2 Then
                E *= UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S
                MyXL.Add_SimpleEqual("E", "", Math.Round(E, 3), MyI.UnitS)
            End If

            Return Math.Round(E, 1)
        End Function
        ''' <summary>
        ''' E = 2.5 N MPa as kPa, converted from system 2 using a bare unit-system number instead of
        ''' project settings, then rounded to one decimal.
        ''' </summary>
        Public Function Soil_EST_E_25NSPT(ByRef Nspt As Double, ByRef MyU As Integer) As Double
            Dim Es As Double = Nspt * 2.5 * 1000
            If Not MyU = 2 Then
                Es *= UnitConvert(1).S / UnitConvert(MyU - 1).S
            End If

            Return Math.Round(Es, 1)
        End Function
        ''' <summary>
        ''' The AASHTO lines are native to unit system 1 in ksf: 8.064 is the 0.056 ksi coefficient
        ''' times 144. Other systems convert with UnitConvert(0).S over the project's S factor, and
        ''' the result is rounded to one decimal.
        ''' </summary>
        Public Function Soil_EST_E_AASHTO8_SILTS(ByRef N1_60 As Double, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
            Dim E_IMP As Double = 8.064 * N1_60
            MyXL.Add_TwoParameterMultiply("E (ksi)", "", "0.056", "", "N1", "60", Math.Round(E_IMP, 3), " ksf, silt, sandy silts, slightly cohesive mix, AASHTO LRFD 8th")
            MyXL.Add_SimpleEqual("N1", "60", N1_60, " bpf (or bp30cm)")

            If Not MyI.UnitSystem = 1 Then
                E_IMP *= UnitConvert(0).S / UnitConvert(MyI.UnitSystem - 1).S
                MyXL.Add_SimpleEqual("E", "", Math.Round(E_IMP, 3), MyI.UnitS)
            End If
            Return Math.Round(E_IMP, 1)
        End Function
        ''' <summary>
        ''' 13.968 ksf per blow is the 0.097 ksi coefficient times 144; N1,60 20 gives 279.4 ksf.
        ''' </summary>
        Public Function Soil_EST_E_AASHTO8_CLEAN_FINE_SAND(ByRef N1_60 As Double, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
            Dim E_IMP As Double = 13.968 * N1_60
            MyXL.Add_TwoParameterMultiply("E (ksi)", "", "0.097", "", "N1", "60", Math.Round(E_IMP, 3), " ksf, clean fine to medium sand, slightly silty sands, AASHTO LRFD 8th")
            MyXL.Add_SimpleEqual("N1", "60", N1_60, " bpf (or bp30cm)")

            If Not MyI.UnitSystem = 1 Then
                E_IMP *= UnitConvert(0).S / UnitConvert(MyI.UnitSystem - 1).S
                MyXL.Add_SimpleEqual("E", "", Math.Round(E_IMP, 3), MyI.UnitS)
            End If
            Return Math.Round(E_IMP, 1)
        End Function
        ''' <summary>
        ''' 20.016 ksf per blow is 0.139 ksi times 144.
        ''' </summary>
        Public Function Soil_EST_E_AASHTO8_COARSE_SANDS_SANDS_LITTLE_GRAVEL(ByRef N1_60 As Double, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
            Dim E_IMP As Double = 20.016 * N1_60
            MyXL.Add_TwoParameterMultiply("E (ksi)", "", "0.139", "", "N1", "60", Math.Round(E_IMP, 3), " ksf, coarse sands, sands with little gravel, AASHTO LRFD 8th")
            MyXL.Add_SimpleEqual("N1", "60", N1_60, " bpf (or bp30cm)")

            If Not MyI.UnitSystem = 1 Then
                E_IMP *= UnitConvert(0).S / UnitConvert(MyI.UnitSystem - 1).S
                MyXL.Add_SimpleEqual("E", "", Math.Round(E_IMP, 3), MyI.UnitS)
            End If
            Return Math.Round(E_IMP, 1)
        End Function
        ''' <summary>
        ''' 24.048 ksf per blow is 0.167 ksi times 144; N1,60 10 gives 240.5 ksf.
        ''' </summary>
        Public Function Soil_EST_E_AASHTO8_COARSE_SANDY_GRAVEL_GRAVELS(ByRef N1_60 As Double, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
            Dim E_IMP As Double = 24.048 * N1_60
            MyXL.Add_TwoParameterMultiply("E (ksi)", "", "0.167", "", "N1", "60", Math.Round(E_IMP, 3), " ksf, sandy gravels and gravels, AASHTO LRFD 8th")
            MyXL.Add_SimpleEqual("N1", "60", N1_60, " bpf (or bp30cm)")

            If Not MyI.UnitSystem = 1 Then
                E_IMP *= UnitConvert(0).S / UnitConvert(MyI.UnitSystem - 1).S
                MyXL.Add_SimpleEqual("E", "", Math.Round(E_IMP, 3), MyI.UnitS)
            End If
            Return Math.Round(E_IMP, 1)
        End Function
        ''' <summary>
        ''' Corrects a blow count to N1,60: N60 = N · efficiency / 60, then CN = 0.77 log10(40 /
        ''' σ've) with σ've in ksf, capped at 2. σ've 2 ksf gives CN ≈ 1.00, so N 20 at 60%
        ''' efficiency stays near 20. CN reaches the cap once σ've falls to about 0.1 ksf.
        ''' </summary>
        Public Function N1_60_AASHTO(ByRef NSPT As Integer, ByRef MySVE As Double, ByRef MyI As ProjectInformation, ByRef nEfficiency As Double, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
            'AASHTO 8-th ECECTION 10.4.6.2.4
            'SCHMERTAMNN 1970, EFFECTUVE OVER BURDEN PRESSURE vs N1 CORRECTED  N-VALUES (ksf)
            Dim N1 As Double = NSPT * nEfficiency / 60
            MyXL.Add_FractionTwoByOne("N", "60", "N", "SPT", "", "EFF", "", "", "60", "", "", Math.Round(N1, 3), " AASHTO 8, Eq. 10.4.6.2.4-2")
            Dim SVE As Double = MySVE
            ' Effective stress is brought to ksf when the project is not in system 1, matching the
            ' ksf basis of the formula.
            If MyI.UnitSystem > 1 Then
                SVE = MySVE * UnitConvert(MyI.UnitSystem - 1).S / UnitConvert(0).S
            End If

            Dim CN As Double = 0.77 * Math.Log10(40 / SVE)
            MyXL.Add_OneParameterMergeTwoParameterFraction("C", "N", "0.77 Log", "10", "", "40", "", GREEK_Sigma, "ve.ksf", Math.Round(CN, 3), " AASHTO 8, Eq. 10.4.6.2.4-1")
            CN = Math.Min(CN, 2)
            MyXL.Add_TwoParameterMinComma("C", "N", "C", "N", "2", "", Math.Round(CN, 3), "")
            Dim N1_60_CN As Double = N1 * CN
            MyXL.Add_TwoParameterMultiply("N1", "60", "C", "N", "N", "60", Math.Round(N1_60_CN, 3), " AASHTO 8, Eq. 10.4.6.2.4-1")
            Return N1_60_CN
        End Function
        ''' <summary>
        ''' Builds e50 points from Su points: for every listed code that ContainsGeneralTypeEquation
        ''' places in family 6, each Su point is cloned and its value replaced by
        ''' Estimate_e50_FromSu. If no family-6 group exists, the clones land in a local group and
        ''' are discarded.
        ''' </summary>
        Public Sub PerformE50Checks(ByRef BLIST As List(Of Integer), ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef SSET As MOD_SoilStatisticalSettings.SoilEstimationSet, ByRef MySoils As List(Of MODsoils.Soil))
            '6000 LIAO HUSEIN

            Dim E50_GROUP As New MOD_SoilStatisticalSettings.SoilEstimateResultsGroup
            For Each R In SSET.RES
                If R.TypeParameter = 6 Then
                    E50_GROUP = R
                    Exit For
                End If
            Next
            Dim Su_GROUP As MOD_SoilStatisticalSettings.SoilEstimateResultsGroup
            For Each R In SSET.RES
                If R.TypeParameter = 1 Then
                    Su_GROUP = R
                    Exit For
                End If
            Next
            ' Without an Su group there is no source for e50, so nothing is added.
            If Su_GROUP Is Nothing Then Exit Sub

            For Eq = 0 To SSET.ListEq.Count - 1

                If MOD_SoilStatisticalSettings.SoilEstimationSet.ContainsGeneralTypeEquation(6, SSET.ListEq(Eq)) Then
                    For Each SE In Su_GROUP.v
                        Dim L0 As New MOD_SoilStatPoint.SoilStatPoint
                        L0 = SE.CloneBasic
                        ' Su is interpreted in the unit system of the first design section's
                        ' project settings.
                        L0.VAL = Estimate_e50_FromSu(SE.VAL, DS(0).ProjectInfo.UnitSystem)
                        E50_GROUP.v.Add(L0)
                    Next
                End If
            Next
        End Sub
        ''' <summary>
        ''' Looks e50 up in a table of Su against strain: 0 and 200 pair with 0.03, 500 with 0.02,
        ''' 800 with 0.01, 1250 with 0.007, 3000 with 0.005, and 7250 and a very large end value
        ''' with 0.004. Su is first rescaled by the c factors when the unit system is above 1, so
        ''' the table is in system 1 units. If Find_VALatX reports failure, 0.03 is used.
        ''' </summary>
        Public Shared Function Estimate_e50_FromSu(ByRef Su As Double, ByRef MyU As Integer) As Double
            Dim e50 As Double
            Dim X1 As Double = Su
            If MyU > 1 Then
                X1 *= UnitConvert(MyU - 1).c / UnitConvert(0).c
            End If

            Dim x_pa As Double() = New Double(7) {}
            Dim y_pa As Double() = New Double(7) {}
            x_pa(0) = 0
            y_pa(0) = 0.03
            x_pa(1) = 200
            y_pa(1) = 0.03
            x_pa(2) = 500
            y_pa(2) = 0.02
            x_pa(3) = 800
            y_pa(3) = 0.01
            x_pa(4) = 1250
            y_pa(4) = 0.007
            x_pa(5) = 3000
            y_pa(5) = 0.005
            x_pa(6) = 7250
            y_pa(6) = 0.004
            x_pa(7) = 725000000000
            y_pa(7) = 0.004

            Dim Korner_Durkee_max As Integer = 0

            Dim EnableCheckE50_Peat As Boolean = Find_VALatX(x_pa, y_pa, X1, e50, Korner_Durkee_max)

            If EnableCheckE50_Peat Then
            Else
                e50 = 0.03
            End If
            Return e50
        End Function
        ''' <summary>
        ''' Fills the Reese k group (family 7) from two earlier groups: code 6001 turns each
        ''' friction-angle point into k, and code 6002 turns each relative density point into k with
        ''' separate fits above and below the water table. Only soils of type 0, 2, 3 or 4 produce
        ''' points, and each point records its source value as an input.
        ''' </summary>
        Public Sub PerformKreeseChecks(ByRef BLIST As List(Of Integer), ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef SSET As MOD_SoilStatisticalSettings.SoilEstimationSet, ByRef MySoils As List(Of MODsoils.Soil), ByRef B As List(Of MOD_BoringClass.Boring))

            Dim GROUP_k As New MOD_SoilStatisticalSettings.SoilEstimateResultsGroup
            For Each R In SSET.RES
                If R.TypeParameter = 7 Then
                    GROUP_k = R
                    Exit For
                End If
            Next
            Dim GROUP_ANGLE As MOD_SoilStatisticalSettings.SoilEstimateResultsGroup
            For Each R In SSET.RES
                If R.TypeParameter = 0 Then
                    GROUP_ANGLE = R
                    Exit For
                End If
            Next
            ' Without a friction group the 6001 pass is skipped entirely.
            If Not GROUP_ANGLE Is Nothing Then
                For Eq = 0 To SSET.ListEq.Count - 1

                    If MOD_SoilStatisticalSettings.SoilEstimationSet.ContainsGeneralTypeEquation(7, SSET.ListEq(Eq)) Then
                        For Each SE In GROUP_ANGLE.v
                            ' Points without a soil index are skipped, since the soil type decides
                            ' whether k applies.
                            If Not SE.SoilTypeIndex < 0 Then 'der frictional soil
                                Select Case SSET.ListEq(Eq)
                                    Case 6001
                                        Dim L0 As New MOD_SoilStatPoint.SoilStatPoint
                                        L0 = SE.CloneBasic
                                        L0.EquationReference = SSET.ListEq(Eq)
                                        Select Case MySoils(SE.SoilTypeIndex).SoilType
                                            Case 0, 2, 3, 4 'frictional soil
                                                ' The friction checks request degrees, so IsRAD is
                                                ' False here.
                                                L0.VAL = Estimate_KreeseFromFrictionAngle(SE.VAL, False, DS(0).ProjectInfo, L0.MyXML)
                                                L0.ItemType = 7
                                                Dim V_In As New MOD_SoilStatPoint.SoilInputVal
                                                V_In.val = SE.VAL
                                                V_In.Type = 11
                                                L0.InputVals.Add(V_In)
                                                GROUP_k.v.Add(L0)
                                            Case Else
                                                'not frictional (clay for example
                                        End Select

                                    Case Else
                                        Continue For
                                End Select
                            End If
                        Next
                    End If
                Next

            End If
            Dim GROUP_DR As MOD_SoilStatisticalSettings.SoilEstimateResultsGroup
            For Each R In SSET.RES
                If R.TypeParameter = 5 Then
                    GROUP_DR = R
                    Exit For
                End If
            Next
            ' Without a relative density group the 6002 pass is skipped.
            If Not GROUP_DR Is Nothing Then
                For Eq = 0 To SSET.ListEq.Count - 1

                    If MOD_SoilStatisticalSettings.SoilEstimationSet.ContainsGeneralTypeEquation(7, SSET.ListEq(Eq)) Then
                        For Each SE In GROUP_DR.v
                            ' Also skips points whose boring index is 0 or less, so samples from
                            ' the first boring in B never yield a DR-based k.
                            If Not SE.SoilTypeIndex < 0 And Not SE.BoringIndex <= 0 Then 'der frictional soil



                                Select Case SSET.ListEq(Eq)
                                    Case 6002
                                        Dim L0 As New MOD_SoilStatPoint.SoilStatPoint
                                        L0 = SE.CloneBasic

                                        'GET Z_min_GWT
                                        Dim index_spt As Integer = SSET.ReturnDSindex(SE.BoringIndex, DS, True)
                                        Dim ELW As Double = Water_EL(0, B(SE.BoringIndex).X, DS(index_spt))
                                        Dim IS_ABOVE_GWT As Boolean

                                        IS_ABOVE_GWT = L0.z >= ELW

                                        Select Case MySoils(SE.SoilTypeIndex).SoilType
                                            Case 0, 2, 3, 4 'frictional soil
                                                L0.VAL = Estimate_KreeseRelativeDensity(SE.VAL, DS(0).ProjectInfo, L0.MyXML, IS_ABOVE_GWT)
                                                L0.ItemType = 7
                                                L0.EquationReference = SSET.ListEq(Eq)
                                                Dim V_In As New MOD_SoilStatPoint.SoilInputVal
                                                V_In.val = SE.VAL
                                                V_In.Type = 3
                                                L0.InputVals.Add(V_In)

                                                GROUP_k.v.Add(L0)
                                            Case Else
                                                'not frictional (clay for example
                                        End Select

                                    Case Else
                                        Continue For
                                End Select
                            End If
                        Next
                    End If
                Next

            End If

        End Sub
        ''' <summary>
        ''' k = 320 tan φ − 152.38 in pci with a floor of 10. For 35°, tan ≈ 0.700 gives about 71.7;
        ''' for 26° the line gives 3.7, which is raised to 10. Systems above 1 convert through the
        ''' Fsub factors.
        ''' </summary>
        Public Shared Function Estimate_KreeseFromFrictionAngle(ByVal FR As Double, ByRef IsRAD As Boolean, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
            'Reese
            Dim KReese As Double
            Dim FRrad As Double = FR
            If Not IsRAD Then
                FRrad *= Math.PI / 180

            End If
            KReese = 320 * Math.Tan(FRrad) - 152.38
            MyXL.Add_TwoParameterSubtract("k", "Reese", "320 tan" & GREEK_PHI, "", "152.38", "", Math.Round(KReese, 3), " pci backfitted to Reese 1974")
            ' The floor is applied before unit conversion, so it is 10 in pci.
            KReese = Math.Max(KReese, 10)
            If KReese = 10 Then
                MyXL.Add_SimpleEqual("k", "Reese", "10", "pci minimum value set")
            End If

            If MyI.UnitSystem > 1 Then
                KReese *= UnitConvert(0).Fsub / UnitConvert(MyI.UnitSystem - 1).Fsub
                MyXL.Add_SimpleEqual("k", "Reese", Math.Round(KReese, 3), MyI.UnitFSUB)

            End If
            Return KReese
        End Function
        ''' <summary>
        ''' Quartic fits of k against DR, one above and one below the water table, floored at 1. For
        ''' DR 10 the above fit gives about 1152 and the below fit about 637. The string arrays only
        ''' build the report formula; systems above 1 convert through the Fsub factors.
        ''' </summary>
        Public Function Estimate_KreeseRelativeDensity(ByVal DR As Double, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByVal IsAboveGWT As Boolean) As Double
            Dim KReese As Double
            Dim DRcorrected As Double = DR
            Dim terms(3) As String
            Dim types(3) As String
            Dim parenthesis(3) As String
            Dim powers(3) As String

            If IsAboveGWT Then
                parenthesis(0) = "-"
                terms(0) = "0.1683 DR"
                powers(0) = "4"
                terms(1) = "2.7917 DR"
                powers(1) = "3"
                parenthesis(1) = "+"
                terms(2) = "0.8177 DR"
                powers(2) = "2"
                parenthesis(2) = "+"
                terms(3) = "3.8236 DR"
                parenthesis(3) = "-"
                KReese = -0.1683 * DRcorrected ^ 4 + 2.7917 * DRcorrected ^ 3 + 0.8177 * DRcorrected ^ 2 - 3.8236 * DRcorrected
                MyXL.Add_MergeGeneric("k", "Reese", parenthesis, terms, types, powers, Math.Round(KReese, 2), " psi, above GWT, backfitted to Reese")
            Else
                KReese = -0.0004648 * DRcorrected ^ 4 + 0.06494 * DRcorrected ^ 3 + 6.4315 * DRcorrected ^ 2 - 6.6076 * DRcorrected
                parenthesis(0) = "-"
                terms(0) = "0.004648 DR"
                powers(0) = "4"
                terms(1) = "0.06494 DR"
                powers(1) = "3"
                parenthesis(1) = "+"
                terms(2) = "6.4315 DR"
                powers(2) = "2"
                parenthesis(2) = "+"
                terms(3) = "6.6076 DR"
                parenthesis(3) = "-"
                MyXL.Add_MergeGeneric("k", "Reese", parenthesis, terms, types, powers, Math.Round(KReese, 2), " psi, below GWT, backfitted to Reese")

            End If

            ' Floor applied before conversion, as in the friction-angle version.
            KReese = Math.Max(KReese, 1)
            If KReese = 1 Then
                MyXL.Add_SimpleEqual("k", "Reese", "1", "pci minimum value set")
            End If
            If MyI.UnitSystem > 1 Then
                KReese *= UnitConvert(0).Fsub / UnitConvert(MyI.UnitSystem - 1).Fsub
                MyXL.Add_SimpleEqual("k", "Reese", Math.Round(KReese, 3), MyI.UnitFSUB)

            End If
            Return KReese
        End Function
        ''' <summary>
        ''' Fills the relative density group (family 5) for codes 5000–5998 from each boring's SPT
        ''' record, needing both an SPT index and a design-section index for the boring. Its points
        ''' are read later by PerformDensityChecks and PerformKreeseChecks.
        ''' </summary>
        Public Sub PerformRelativeDensityChecks(ByRef BLIST As List(Of Integer), ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef B As List(Of MOD_BoringClass.Boring), ByRef MySPT As List(Of MOD_SPT.SPT_Record), ByRef SSET As MOD_SoilStatisticalSettings.SoilEstimationSet, ByRef MySoils As List(Of MODsoils.Soil))
            '5000-5999
            Dim F As New MOD_SoilStatisticalSettings.SoilEstimateResultsGroup
            For Each R In SSET.RES
                If R.TypeParameter = 5 Then
                    F = R
                    Exit For
                End If
            Next

            For Eq = 0 To SSET.ListEq.Count - 1
                If SSET.ListEq(Eq) >= 5000 And SSET.ListEq(Eq) < 5999 Then

                    For B_index_list = 0 To BLIST.Count - 1 'baslist rappresent the boring index in the Boringlist
                        Dim B_GLOABL_INDEX As Integer = BLIST(B_index_list)  'BOre GLobal index in the list of boring
                        Dim SPTindex As Integer = SSET.GetSPTindexFromBoring(B(B_GLOABL_INDEX), B_GLOABL_INDEX, DS)
                        Dim DS_INDEX As Integer = SSET.ReturnDSindex(B_GLOABL_INDEX, DS, True)
                        Dim ELW As Double = Water_EL(0, B(B_GLOABL_INDEX).X, DS(DS_INDEX))
                        ' Both indexes must be non-negative before any points are generated for
                        ' this boring.
                        If Not DS_INDEX < 0 And Not SPTindex < 0 Then
                            'no group

                            If SSET.ListOfSoilTypes.Count = 0 Then
                                Dim LSPT As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                LSPT = Me.GenerateRelativeDensitySPT(MySPT(SPTindex), B(B_GLOABL_INDEX), DS(0).ProjectInfo, MySoils, SSET.ListEq(Eq), B_GLOABL_INDEX, ELW, DS(DS_INDEX), -1, -1)
                                If LSPT.Count > 0 Then
                                    F.v.AddRange(LSPT)
                                End If
                            Else
                                For IL = 0 To SSET.ListOfSoilTypes.Count - 1
                                    Dim SOILTYPE_INPUT As Integer = SSET.ListOfSoilTypes(IL)
                                    'select soil type
                                    Dim LSPT As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                    LSPT = Me.GenerateRelativeDensitySPT(MySPT(SPTindex), B(B_GLOABL_INDEX), DS(0).ProjectInfo, MySoils, SSET.ListEq(Eq), B_GLOABL_INDEX, ELW, DS(DS_INDEX), -1, SOILTYPE_INPUT)
                                    If LSPT.Count > 0 Then
                                        F.v.AddRange(LSPT)
                                    End If
                                Next

                            End If
                        End If
                    Next
                End If
            Next

        End Sub
        ''' <summary>
        ''' Makes relative density points from SPT samples; as with GenerateDensitySPT, only a
        ''' LayerIndx below 0 produces anything. Code 5000 corrects N to N1,60 with effective stress
        ''' and reads DR from EST_RelativeDensity_DeepEX, storing it in percent. Code 5001 applies
        ''' Soil_EST_DR_Sand_Nspt to soil types 0, 2 and 3 only. Any other code leaves DR at -1 and
        ''' makes no point.
        ''' </summary>
        Public Function GenerateRelativeDensitySPT(ByRef SPT As MOD_SPT.SPT_Record, ByRef B As MOD_BoringClass.Boring, ByRef MyI As ProjectInformation, ByRef MySoils As List(Of MODsoils.Soil), ByRef EQ As Integer, ByRef Bindex As Integer, ByRef ELW As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, Optional LayerIndx As Integer = -1, Optional SoilTypIndx As Integer = -1) As List(Of MOD_SoilStatPoint.SoilStatPoint)
            Dim L As New List(Of MOD_SoilStatPoint.SoilStatPoint)
            Dim EnableCond As Boolean = LayerIndx < 0
            If EnableCond Then
                For I_SPT = 0 To SPT.DP.GetUpperBound(0)
                    Dim EL As Double = B.MyLayers(1).EL - SPT.DP(I_SPT).Z
                    Dim LINDEX As Integer = B.LayerIndexAtEL(EL)
                    Dim cONDITION As Boolean = True
                    If LINDEX >= 1 Then
                        If LayerIndx > 0 Then
                            If Not LayerIndx = LINDEX Then cONDITION = False
                        End If
                        If SoilTypIndx > 0 Then
                            If Not SoilTypIndx = B.MyLayers(LINDEX).LayerIndx Then cONDITION = False
                        End If
                        If cONDITION Then
                            Dim S As New MOD_SoilStatPoint.SoilStatPoint
                            Dim DR As Double = -1
                            Dim N1_60 As Double = -1
                            Select Case EQ
                                Case 5000
                                    Dim U As Double = Water_UatXYZ(0, DS, B.X, ELW, B.Y, DS.ProjectInfo)
                                    Dim VE As Double = SVE_BASE_BORING(EL, ELW, U, B, True, MySoils, MyI, DS.Staging(0).Water.g)
                                    Dim KSF As Double
                                    N1_60 = MODsoils.Soil_EST_N60_LiaoWhitman(SPT.DP(I_SPT).SPT, VE, SPT.nEfficiency, MyI.UnitSystem, KSF, S.MyXML)
                                    DR = EST_RelativeDensity_DeepEX(MyI.UnitSystem, N1_60, MySoils(B.MyLayers(LINDEX).LayerIndx).SoilType, MySoils(B.MyLayers(LINDEX).LayerIndx).SandCharacter)
                                    ' Fraction to percent: 0.58 becomes 58.
                                    DR = DR * 100
                                    S.EquationReference = 5000
                                Case 5001
                                    ' Other soil types keep DR at -1 and are dropped.
                                    If MySoils(B.MyLayers(LINDEX).LayerIndx).SoilType = 0 Or MySoils(B.MyLayers(LINDEX).LayerIndx).SoilType = 2 Or MySoils(B.MyLayers(LINDEX).LayerIndx).SoilType = 3 Then 'SANDS and gravell
                                        DR = Soil_EST_DR_Sand_Nspt(SPT.DP(I_SPT).SPT, S.MyXML)
                                        S.EquationReference = 5001
                                    End If
                            End Select
                            If DR > 0 Then
                                S.SoilTypeIndex = B.MyLayers(LINDEX).LayerIndx
                                S.VAL = DR
                                S.x = B.X
                                S.y = B.Y
                                S.z = EL
                                S.depth = SPT.DP(I_SPT).Z
                                S.ItemType = 5
                                S.BoringIndex = Bindex
                                Dim NSPT As MOD_SoilStatPoint.SoilInputVal
                                NSPT.val = SPT.DP(I_SPT).SPT
                                NSPT.Type = 0
                                S.InputVals.Add(NSPT)
                                ' Only code 5000 computes N1,60, so only those points carry a type
                                ' 10 input.
                                If N1_60 >= 0 Then
                                    Dim N160 As MOD_SoilStatPoint.SoilInputVal
                                    N160.val = N1_60
                                    N160.Type = 10
                                    S.InputVals.Add(N160)
                                End If
                                L.Add(S)
                            End If

                        End If
                    End If
                Next
            End If
            Return L
        End Function
        ''' <summary>
        ''' Reads DR as a fraction from one of four tables of DR against N1,60, chosen by soil type
        ''' and sand character: gravel (type 3) uses table 1, sand with character 2, 1 or 0 tables
        ''' 2, 3 or 4, and soil type 2 table 4. Each table starts at 0 and some level off at 1.
        ''' Table 4 pairs N 10 with about 0.585, table 3 with about 0.463.
        ''' </summary>
        Public Function EST_RelativeDensity_DeepEX(ByVal MyU As Integer, ByVal MyNSPT As Double, ByRef SoilTYpe As Integer, ByRef Soil_Character As Integer) As Double 'in KSF

            Dim SoilDesc As String
            Dim ID_STEEDMAN As Integer = -1
            Select Case SoilTYpe
                Case 3
                    ID_STEEDMAN = 1 'CLEAN GRAVELL
                Case 0
                    Select Case Soil_Character
                        Case 2
                            SoilDesc = "Gravelly sand\n(emax-emin=0.3)"
                            ID_STEEDMAN = 2
                        Case 1
                            SoilDesc = "Clean sand\n(emax-emin=0.38)"
                            ID_STEEDMAN = 3
                        Case 0
                            SoilDesc = "Silty sand\n(emax-emin=0.5)"
                            ID_STEEDMAN = 4


                    End Select
                Case 2
                    SoilDesc = "Silty sand\n(emax-emin=0.5)"
                    ID_STEEDMAN = 4
            End Select
            Dim Y_value As Double
            Try
                Dim x_ok As Double()
                Dim y_ok As Double()
                ' ID_STEEDMAN -1 matches no case and falls through to -1.
                Select Case ID_STEEDMAN
                    Case 1
                        x_ok = {0, 2.5, 5, 7.5, 10, 12.5, 15, 17.5, 20, 22.5, 25, 27.5, 30, 32.5, 35, 37.5, 40, 42.5, 45, 47.5, 50, 52.5, 55, 57.5, 60, 62.5, 65, 67.5, 70, 72.5, 75, 77.5, 80, 82.5, 85, 87.5, 90}
                        y_ok = {0, 0.16221752, 0.229410217, 0.280968986, 0.32443504, 0.362729401, 0.397350151, 0.429187216, 0.458820433, 0.486652559, 0.512976839, 0.538014648, 0.561937972, 0.584883585, 0.606962381, 0.628265753, 0.648870079, 0.668839968, 0.68823065, 0.707089776, 0.725458803, 0.743374063, 0.760867611, 0.777967895, 0.794700302, 0.811087599, 0.827150299, 0.842906958, 0.858374431, 0.873568079, 0.888501948, 0.903188926, 0.917640866, 0.931868705, 0.945882554, 0.959691789, 0.973305119}
                        Dim Korner_Durkee_max As Integer = 0
                        Dim c As Boolean = Find_VALatX(x_ok, y_ok, MyNSPT, Y_value, Korner_Durkee_max)
                        If c Then Return Y_value
                    Case 2
                        x_ok = {0, 2.5, 5, 7.5, 10, 12.5, 15, 17.5, 20, 22.5, 25, 27.5, 30, 32.5, 35, 37.5, 40, 42.5, 45, 47.5, 50, 52.5, 55, 57.5, 60, 62.5, 65, 67.5, 70, 72.5, 75, 77.5, 80, 82.5}
                        y_ok = {0, 0.189409526, 0.26786552, 0.328066922, 0.378819051, 0.423532575, 0.46395669, 0.5011305, 0.53573104, 0.568228577, 0.598965511, 0.628200328, 0.656133843, 0.682925756, 0.70870555, 0.733579938, 0.757638102, 0.78095548, 0.803596559, 0.825616981, 0.847065149, 0.867983488, 0.888409424, 0.908376173, 0.92791338, 0.947047628, 0.965802867, 0.984200765, 1, 1, 1, 1, 1, 1}
                        Dim Korner_Durkee_max As Integer = 0
                        Dim c As Boolean = Find_VALatX(x_ok, y_ok, MyNSPT, Y_value, Korner_Durkee_max)
                        If c Then Return Y_value
                    Case 3
                        x_ok = {0, 2.5, 5, 7.5, 10, 12.5, 15, 17.5, 20, 22.5, 25, 27.5, 30, 32.5, 35, 37.5, 40, 42.5, 45, 47.5, 50, 52.5, 55, 57.5, 60, 62.5, 65, 67.5, 70, 72.5, 75, 77.5, 80, 82.5, 85, 87.5, 90}
                        y_ok = {0, 0.231560675, 0.327476247, 0.401074854, 0.46312135, 0.51778541, 0.567205498, 0.612651959, 0.654952494, 0.694682025, 0.732259149, 0.767999875, 0.802149708, 0.834903887, 0.86642071, 0.896830638, 0.9262427, 0.954749121, 0.982428741, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1}
                        Dim Korner_Durkee_max As Integer = 0
                        Dim c As Boolean = Find_VALatX(x_ok, y_ok, MyNSPT, Y_value, Korner_Durkee_max)
                        If c Then Return Y_value
                    Case 4
                        x_ok = {0, 2.5, 5, 7.5, 10, 12.5, 15, 17.5, 20, 22.5, 25, 27.5, 30, 32.5, 35, 40, 50, 60, 70, 80}
                        y_ok = {0, 0.292397229, 0.413512128, 0.506446857, 0.584794459, 0.653820082, 0.716224014, 0.773610353, 0.827024255, 0.877191688, 0.924641227, 0.9697719, 1, 1, 1, 1, 1, 1, 1, 1}
                        Dim Korner_Durkee_max As Integer = 0
                        Dim c As Boolean = Find_VALatX(x_ok, y_ok, MyNSPT, Y_value, Korner_Durkee_max)
                        If c Then Return Y_value
                End Select
            Catch ex As Exception

            End Try
            ' -1 signals no applicable table, a failed lookup or an exception.
            Return -1
        End Function
        ''' <summary>
        ''' Returns, in array order, the indexes of all design sections that are not linked to
        ''' another section and whose SPTindex equals iSPT; the list is empty when none match.
        ''' </summary>
        Public Shared Function DS_SPTindex(ByRef iSPT As Integer, ByRef DS() As MOD_DesignSectionClass.DesignSection) As List(Of Integer)
            Dim L As New List(Of Integer)
            For DSindex = 0 To DS.GetUpperBound(0)
                ' Linked sections are excluded even when their SPTindex matches.
                If Not DS(DSindex).LinkToDesignSection Then
                    If DS(DSindex).SPTindex = iSPT Then L.Add(DSindex)
                End If
            Next

            Return L
        End Function
        ''' <summary>
        ''' Fills the OCR group (family 8) for codes 7000–7498 from each boring's SPT record, over
        ''' all soils or each listed soil index.
        ''' </summary>
        Public Sub PerformOCRChecks(ByRef BLIST As List(Of Integer), ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef B As List(Of MOD_BoringClass.Boring), ByRef MySPT As List(Of MOD_SPT.SPT_Record), ByRef SSET As MOD_SoilStatisticalSettings.SoilEstimationSet, ByRef MySoils As List(Of MODsoils.Soil))
            '7000-7499 SPT
            'Su <-> ocr <-- Suv Sigma'P

            Dim F As New MOD_SoilStatisticalSettings.SoilEstimateResultsGroup
            For Each R In SSET.RES
                If R.TypeParameter = 8 Then
                    F = R
                    Exit For
                End If
            Next

            For Eq = 0 To SSET.ListEq.Count - 1

                If SSET.ListEq(Eq) >= 7000 And SSET.ListEq(Eq) < 7499 Then

                    For B_index_list = 0 To BLIST.Count - 1 'baslist rappresent the boring index in the Boringlist
                        Dim B_GLOABL_INDEX As Integer = BLIST(B_index_list)  'BOre GLobal index in the list of boring
                        Dim SPTindex As Integer = SSET.GetSPTindexFromBoring(B(B_GLOABL_INDEX), B_GLOABL_INDEX, DS)
                        If Not SPTindex < 0 Then
                            If SSET.ListOfSoilTypes.Count = 0 Then
                                Dim LSPT As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                Dim DS_INDEX As Integer = SSET.ReturnDSindex(B_GLOABL_INDEX, DS, True)
                                Dim ELW As Double = Water_EL(0, B(B_GLOABL_INDEX).X, DS(DS_INDEX))
                                LSPT = Me.GenerateOCR_SPT(MySPT(SPTindex), B(B_GLOABL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOABL_INDEX, SSET.ListEq(Eq), ELW, DS(DS_INDEX), False)
                                If LSPT.Count > 0 Then
                                    F.v.AddRange(LSPT)
                                End If
                            Else
                                For IL = 0 To SSET.ListOfSoilTypes.Count - 1
                                    Dim SOILTYPE_INPUT As Integer = SSET.ListOfSoilTypes(IL)
                                    'select soil type
                                    Dim LSPT As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                    Dim DS_INDEX As Integer = SSET.ReturnDSindex(B_GLOABL_INDEX, DS, True)
                                    Dim ELW As Double = Water_EL(0, B(B_GLOABL_INDEX).X, DS(DS_INDEX))
                                    LSPT = Me.GenerateOCR_SPT(MySPT(SPTindex), B(B_GLOABL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOABL_INDEX, SSET.ListEq(Eq), ELW, DS(DS_INDEX), False, -1, SOILTYPE_INPUT)
                                    If LSPT.Count > 0 Then
                                        F.v.AddRange(LSPT)
                                    End If
                                Next

                            End If
                        End If
                    Next
                End If
            Next

        End Sub
        ''' <summary>
        ''' Makes OCR points from SPT samples: each blow count is corrected to N1,60 with
        ''' Soil_EST_N60_LiaoWhitman, a 100 reference and the sample's effective stress, then
        ''' converted to OCR. The blow count, N1,60 (type 10) and the effective stress are stored.
        ''' </summary>
        Public Function GenerateOCR_SPT(ByRef SPT As MOD_SPT.SPT_Record, ByRef B As MOD_BoringClass.Boring, ByRef MyI As ProjectInformation, ByRef MySoils As List(Of MODsoils.Soil), ByRef Bindex As Integer, ByRef SELECTED_EQUATION As Integer, ByRef ELW As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal IsRad As Boolean, Optional LayerIndx As Integer = -1, Optional SoilTypIndx As Integer = -1) As List(Of MOD_SoilStatPoint.SoilStatPoint)
            Dim L As New List(Of MOD_SoilStatPoint.SoilStatPoint)
            For I_SPT = 0 To SPT.DP.GetUpperBound(0)
                Dim EL As Double = B.MyLayers(1).EL - SPT.DP(I_SPT).Z
                Dim LINDEX As Integer = B.LayerIndexAtEL(EL)
                Dim cONDITION As Boolean = True
                If LINDEX >= 1 Then
                    If LayerIndx > 0 Then
                        If Not LayerIndx = LINDEX Then cONDITION = False
                    End If
                    If SoilTypIndx > 0 Then
                        If Not SoilTypIndx = B.MyLayers(LINDEX).LayerIndx Then cONDITION = False
                    End If
                    If cONDITION Then
                        Dim S As New MOD_SoilStatPoint.SoilStatPoint
                        Dim OCR As Double
                        Dim N_1_60 As Double = -1
                        Dim KSF As Double = 100
                        Dim U As Double = Water_UatXYZ(0, DS, B.X, ELW, B.Y, DS.ProjectInfo)
                        Dim VE As Double = SVE_BASE_BORING(EL, ELW, U, B, True, MySoils, MyI, DS.Staging(0).Water.g)
                        N_1_60 = MODsoils.Soil_EST_N60_LiaoWhitman(SPT.DP(I_SPT).SPT, VE, SPT.nEfficiency, MyI.UnitSystem, KSF, S.MyXML)
                        OCR = Estimate_OCR_FrictionalSoils(N_1_60, MySoils(B.MyLayers(LINDEX).LayerIndx).SoilType, VE, S.MyXML, MyI, SELECTED_EQUATION, MySoils(B.MyLayers(LINDEX).LayerIndx).SandCharacter)
                        If OCR > 0 Then
                            S.SoilTypeIndex = B.MyLayers(LINDEX).LayerIndx
                            S.VAL = OCR
                            S.x = B.X
                            S.y = B.Y
                            S.z = EL
                            S.depth = SPT.DP(I_SPT).Z
                            S.ItemType = 8
                            S.EquationReference = SELECTED_EQUATION
                            S.BoringIndex = Bindex
                            Dim NSPT As MOD_SoilStatPoint.SoilInputVal
                            NSPT.val = SPT.DP(I_SPT).SPT
                            NSPT.Type = 0
                            Dim N60 As MOD_SoilStatPoint.SoilInputVal
                            N60.val = N_1_60
                            N60.Type = 10
                            Dim SVeff As MOD_SoilStatPoint.SoilInputVal
                            SVeff.val = VE
                            SVeff.Type = 5

                            S.InputVals.Add(NSPT)
                            S.InputVals.Add(N60)
                            S.InputVals.Add(SVeff)
                            L.Add(S)

                        End If
                    End If
                End If
            Next
            Return L
        End Function
        ''' <summary>
        ''' Only code 7000 is handled; any other code returns 0, which produces no point.
        ''' </summary>
        Public Function Estimate_OCR_FrictionalSoils(ByRef N160 As Double, ByRef SOILTYPE As Integer, ByRef SVeff1 As Double, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef MyI As ProjectInformation, ByRef EQUATION As Integer, ByRef SOILCHARACTER As Integer) As Double
            Dim OCR As Double
            Select Case EQUATION
                Case 7000
                    OCR = Estimate_OCR_FrictionalSoils_Mayne_SPT(N160, SOILTYPE, SVeff1, MyXL, MyI, SOILCHARACTER)
            End Select
            Return OCR
        End Function
        ''' <summary>
        ''' OCR = σp / σ've, never below 1. With σ've of 0 or less OCR stays 1, and soil types with
        ''' no σp formula get σp 0, which the floor also raises to 1, so these cases still yield
        ''' points of 1.
        ''' </summary>
        Public Function Estimate_OCR_FrictionalSoils_Mayne_SPT(ByRef N160 As Double, ByRef SOILTYPE As Integer, ByRef SVeff1 As Double, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef MyI As ProjectInformation, ByRef SOILCHARACTER As Integer) As Double
            'gravel cleam sand 2
            'silty sand, silt, 1.5
            Dim OCR As Double = 1
            Dim Sp As Double = Estimate_SigmaPast_FromSPT(N160, SOILTYPE, SOILCHARACTER, MyXL, MyI)
            If SVeff1 > 0 Then
                OCR = Sp / SVeff1
                OCR = Math.Max(OCR, 1)
            End If


            Return OCR
        End Function
        ''' <summary>
        ''' Chooses the preconsolidation formula by soil type: 3 and 4 use the gravel form, 0 and 2
        ''' the power form with exponent 0.6 (0.8 for type 2), and other types return 0. Patm is
        ''' 2.1162 in system 1 stress units and is rescaled by S factors for other systems.
        ''' </summary>
        Public Shared Function Estimate_SigmaPast_FromSPT(ByRef N160 As Double, ByRef SOILTYPE As Integer, ByRef SOIL_CHARACTER As Integer, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef MyI As ProjectInformation) As Double
            'gravel cleam sand 2
            'silty sand, silt, 1.5
            Dim SIGMAP As Double
            Dim Patm As Double = 2.1162
            If Not MyI.UnitSystem = 1 Then
                Patm *= (UnitConvert(0).S / UnitConvert(MyI.UnitSystem - 1).S)

            End If

            Dim m As Double = 0.6
            If SOILTYPE = 2 Then 'silty sand
                m = 0.8

            End If

            ' Sets the same 0.6 as the default, so sand character does not change m.
            If SOILTYPE = 0 Then
                If SOIL_CHARACTER = 0 Then
                    'silty sand
                    m = 0.6
                End If

            End If

            If SOILTYPE = 3 Or SOILTYPE = 4 Then
                'gravel
                SIGMAP = Estimate_SigmaPast_FromSPT_Gravel(N160, Patm, MyXL, MyI)
            ElseIf SOILTYPE = 0 Or SOILTYPE = 2 Then
                SIGMAP = Estimate_SigmaPast_FromSPT(N160, m, Patm, MyXL, MyI)

            End If
            Return SIGMAP
        End Function
        ''' <summary>
        ''' σp = 0.47 Pa N1,60^m: for N1,60 16, m 0.6 and Pa 2.1162, 16^0.6 ≈ 5.28 gives σp ≈ 5.25.
        ''' </summary>
        Public Shared Function Estimate_SigmaPast_FromSPT(ByRef N160 As Double, ByRef m As Double, ByRef Patm As Double, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef MyI As ProjectInformation) As Double
            'Fhwa - GEC 10 LRFD ED-1/12-6/12, Eq 13-11
            MyXL.Add_SimpleText("Estimate past pressure FHWA - GEC 10 LRFD, Eq 13-11")
            Dim SMIGMAP As Double = 0.47 * Patm * N160 ^ m
            MyXL.Add_ThreeParameterMerge(GREEK_Sigma, "past", "0.47", "", "", "", "", "P", "a", "", "", "N1", "60", Math.Round(m, 3), "", Math.Round(SMIGMAP, 3), " " & MyI.UnitS)
            Return SMIGMAP
        End Function
        ''' <summary>
        ''' σp = 0.15 Pa N1,60, linear in the blow count: N1,60 20 with Pa 2.1162 gives about 6.35.
        ''' </summary>
        Public Shared Function Estimate_SigmaPast_FromSPT_Gravel(ByRef N160 As Double, ByRef Patm As Double, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef MyI As ProjectInformation) As Double
            'FHWA - GEC 10 LRFD ED-1/12-6
            Dim SigmaP As Double = 0.15 * Patm * N160
            MyXL.Add_SimpleText("Estimate past pressure FHWA - GEC 10 LRFD, Eq 13-12")
            MyXL.Add_TwoParameterMultiply(GREEK_Sigma, "past", "0.15 P", "a", "N1", "60", Math.Round(SigmaP, 3), " " & MyI.UnitS)
            Return SigmaP
        End Function
        ''' <summary>
        ''' Fills the bond group (family 9) for codes 3000–3998 from each boring's SPT record.
        ''' </summary>
        Public Sub PerformSoilBondChecks(ByRef BLIST As List(Of Integer), ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef B As List(Of MOD_BoringClass.Boring), ByRef MySPT As List(Of MOD_SPT.SPT_Record), ByRef SSET As MOD_SoilStatisticalSettings.SoilEstimationSet, ByRef MySoils As List(Of MODsoils.Soil))
            '3000-3999 SPT

            Dim F As New MOD_SoilStatisticalSettings.SoilEstimateResultsGroup
            For Each R In SSET.RES
                If R.TypeParameter = 9 Then
                    F = R
                    Exit For
                End If
            Next

            For Eq = 0 To SSET.ListEq.Count - 1

                If SSET.ListEq(Eq) >= 3000 And SSET.ListEq(Eq) < 3999 Then

                    For B_index_list = 0 To BLIST.Count - 1 'baslist rappresent the boring index in the Boringlist
                        Dim B_GLOABL_INDEX As Integer = BLIST(B_index_list)  'BOre GLobal index in the list of boring
                        Dim SPTindex As Integer = SSET.GetSPTindexFromBoring(B(B_GLOABL_INDEX), B_GLOABL_INDEX, DS)
                        If Not SPTindex < 0 Then
                            If SSET.ListOfSoilTypes.Count = 0 Then
                                Dim LSPT As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                Dim DS_INDEX As Integer = SSET.ReturnDSindex(B_GLOABL_INDEX, DS, True)
                                Dim ELW As Double = Water_EL(0, B(B_GLOABL_INDEX).X, DS(DS_INDEX))
                                LSPT = Me.GenerateQbondSPT(MySPT(SPTindex), B(B_GLOABL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOABL_INDEX, SSET.ListEq(Eq), ELW, DS(DS_INDEX), False)
                                If LSPT.Count > 0 Then
                                    F.v.AddRange(LSPT)
                                End If
                            Else
                                For IL = 0 To SSET.ListOfSoilTypes.Count - 1
                                    Dim SOILTYPE_INPUT As Integer = SSET.ListOfSoilTypes(IL)
                                    'select soil type
                                    Dim LSPT As New List(Of MOD_SoilStatPoint.SoilStatPoint)
                                    Dim DS_INDEX As Integer = SSET.ReturnDSindex(B_GLOABL_INDEX, DS, True)
                                    Dim ELW As Double = Water_EL(0, B(B_GLOABL_INDEX).X, DS(DS_INDEX))
                                    LSPT = Me.GenerateQbondSPT(MySPT(SPTindex), B(B_GLOABL_INDEX), DS(0).ProjectInfo, MySoils, B_GLOABL_INDEX, SSET.ListEq(Eq), ELW, DS(DS_INDEX), False, -1, SOILTYPE_INPUT)
                                    If LSPT.Count > 0 Then
                                        F.v.AddRange(LSPT)
                                    End If
                                Next

                            End If
                        End If
                    Next
                End If
            Next

        End Sub
        ''' <summary>
        ''' Makes bond-resistance points by first converting each blow count to a limit pressure
        ''' with EstimatePLfromSPT, then applying the bond correlation chosen by the code and the
        ''' layer's soil. Both the limit pressure and the bond must be positive; the blow count and
        ''' the limit pressure (type 12) are stored.
        ''' </summary>
        Public Function GenerateQbondSPT(ByRef SPT As MOD_SPT.SPT_Record, ByRef B As MOD_BoringClass.Boring, ByRef MyI As ProjectInformation, ByRef MySoils As List(Of MODsoils.Soil), ByRef Bindex As Integer, ByRef SELECTED_EQUATION As Integer, ByRef ELW As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal IsRad As Boolean, Optional LayerIndx As Integer = -1, Optional SoilTypIndx As Integer = -1) As List(Of MOD_SoilStatPoint.SoilStatPoint)
            Dim L As New List(Of MOD_SoilStatPoint.SoilStatPoint)
            For I_SPT = 0 To SPT.DP.GetUpperBound(0)
                Dim EL As Double = B.MyLayers(1).EL - SPT.DP(I_SPT).Z
                Dim LINDEX As Integer = B.LayerIndexAtEL(EL)
                Dim cONDITION As Boolean = True
                If LINDEX >= 1 Then
                    If LayerIndx > 0 Then
                        If Not LayerIndx = LINDEX Then cONDITION = False
                    End If
                    If SoilTypIndx > 0 Then
                        If Not SoilTypIndx = B.MyLayers(LINDEX).LayerIndx Then cONDITION = False
                    End If
                    If cONDITION Then
                        Dim S As New MOD_SoilStatPoint.SoilStatPoint
                        ' The layer's soil type picks the divisor that turns N into a limit
                        ' pressure.
                        Dim PL As Double = EstimatePLfromSPT(SPT.DP(I_SPT).SPT, MyI.UnitSystem, MySoils(B.MyLayers(LINDEX).LayerIndx).SoilType)
                        ' In Visual Basic a Dim without an initializer inside a loop keeps its
                        ' value from the previous pass, so QBOND can still hold an earlier
                        ' sample's bond when PL is not positive; the keep test also requires PL >
                        ' 0, which keeps such a value out.
                        Dim QBOND As Double
                        If PL > 0 Then
                            QBOND = EstimateBondResistanceFromEQ(SELECTED_EQUATION, MySoils(B.MyLayers(LINDEX).LayerIndx).SoilType, MySoils(B.MyLayers(LINDEX).LayerIndx).SandCharacter, PL, MyI)
                        End If


                        If QBOND > 0 And PL > 0 Then
                            S.SoilTypeIndex = B.MyLayers(LINDEX).LayerIndx
                            S.VAL = QBOND
                            S.x = B.X
                            S.y = B.Y
                            S.z = EL
                            S.depth = SPT.DP(I_SPT).Z
                            S.ItemType = 9
                            S.EquationReference = SELECTED_EQUATION
                            S.BoringIndex = Bindex
                            Dim NSPT As MOD_SoilStatPoint.SoilInputVal
                            NSPT.val = SPT.DP(I_SPT).SPT
                            NSPT.Type = 0
                            Dim plink As MOD_SoilStatPoint.SoilInputVal
                            plink.val = PL
                            plink.Type = 12

                            S.InputVals.Add(NSPT)
                            S.InputVals.Add(plink)
                            L.Add(S)

                        End If
                    End If
                End If
            Next
            Return L
        End Function
        ''' <summary>
        ''' Limit pressure from blow count: N/20 for soil types 0, 3 and 4, N/15 for 1 and 2, and 0
        ''' for rock or unknown types. Native to unit system 2, where the bond formulas read it as
        ''' MPa: N 30 gives 1.5 for sand and 2.0 for clay.
        ''' </summary>
        Public Function EstimatePLfromSPT(ByRef Nspt As Double, ByRef MyU As Integer, ByVal SoilType As Integer) As Double
            Dim PL As Double
            'FHWA - 2003
            'Manual For Design, Construction, and Monitoring of Soil Nail Walls (1998) 6-9
            Select Case SoilType
                Case 0, 3
                    PL = Nspt / 20
                Case 1, 2
                    PL = Nspt / 15
                Case 4
                    PL = Nspt / 20 '#number by Hara et al 1974
                Case 5 'ROCK

            End Select
            Dim uEFF As Double = 1

            ' Converted with the fc ratio only outside unit system 2; the bond functions apply the
            ' inverse ratio before using it.
            If Not MyU = 2 Then
                uEFF = (UnitConvert(1).fc / UnitConvert(MyU - 1).fc)

                PL *= uEFF

            End If

            Return PL
        End Function
        ''' <summary>
        ''' Selects a bond correlation and its curve by code and soil type: 3000 the FHWA parabola
        ''' for all but rock, 3001 and 3002 Bustamante curves, 3003 and 3004 the XP P 94-240 curves,
        ''' 3005 and 3006 the curves in Soil_EST_BondPL_FranceProject62. Soil types without a curve
        ''' and unknown codes return 0.
        ''' </summary>
        Public Function EstimateBondResistanceFromEQ(ByRef EQTYPE As Integer, ByRef SOILTYPE As Integer, ByRef SOILCHARACTER As Integer, ByRef PL As Double, ByRef MyI As ProjectInformation) As Double
            Dim QBOND As Double
            Select Case EQTYPE
                Case 3000
                    ' Rock (type 5) is excluded; every other soil type uses the same parabola.
                    If Not SOILTYPE = 5 Then  'db equation not applicable for rock
                        QBOND = Soil_EST_BondPL_FHWA2003(PL, MyI.UnitSystem)
                    End If
                Case 3001
                    Dim graphNumber As Integer = -1
                    Select Case SOILTYPE
                        'graph5
                        Case 0, 3 'sand & gravel simple,cohesive (Bustamante)
                            graphNumber = 2
                        Case 1, 2 'clay and silt
                            graphNumber = 4
                        Case 4 'hight wealtered rock according to Hara
                            graphNumber = 6
                        Case 5 'weathered subject to Hara
                            graphNumber = 8
                    End Select
                    ' -1 means no curve for this soil, leaving QBOND at 0.
                    If Not graphNumber < 0 Then

                        QBOND = Soil_EST_BondPL_Bustamante(PL, MyI.UnitSystem, graphNumber)
                    End If
                Case 3002
                    Dim graphNumber As Integer = -1
                    Select Case SOILTYPE
                        'graph7
                        Case 0, 3 'sand & gravel simple,cohesive (Bustamante)
                            graphNumber = 1
                        Case 1, 2 'clay and silt
                            graphNumber = 3
                        Case 4 'hight wealtered rock according to Hara
                            graphNumber = 5
                        Case 5 'weathered subject to Hara
                            graphNumber = 7
                    End Select
                    If Not graphNumber < 0 Then

                        QBOND = Soil_EST_BondPL_Bustamante(PL, MyI.UnitSystem, graphNumber)
                    End If
                Case 3003
                    'graph10
                    Dim graphNumber As Integer = -1
                    Select Case SOILTYPE
                        Case 0 'rd sand
                            graphNumber = 4
                        Case 3 'rd gravell
                            graphNumber = 3
                        Case 1, 2 'clay and silt
                            graphNumber = 4
                        Case 4 'hight wealtered rock (Not shown but similar to sand both should be a better result.)
                            graphNumber = 3
                        Case 5 'weathered subject to Hara
                            graphNumber = 2
                    End Select
                    If Not graphNumber < 0 Then
                        QBOND = Soil_EST_BondPL_Xp_P_94_240(PL, MyI.UnitSystem, graphNumber)
                    End If
                Case 3004
                    'Graph 11
                    Dim graphNumber As Integer = -1
                    Select Case SOILTYPE
                        Case 0 'rd sand
                            graphNumber = 4
                        Case 3 'rd gravell
                            graphNumber = 1
                        Case 1, 2 'clay and silt
                            graphNumber = 4
                        Case 4 'hight wealtered rock (Not shown but similar to sand both should be a better result.)
                            graphNumber = 3
                        Case 5 'weathered subject to Hara
                            graphNumber = 2
                    End Select
                    If Not graphNumber < 0 Then
                        QBOND = Soil_EST_BondPL_Xp_P_94_240(PL, MyI.UnitSystem, graphNumber)
                    End If
                Case 3005

                    Dim graphNumber As Integer = -1
                    Select Case SOILTYPE
                        Case 2
                            graphNumber = 1
                        Case 1
                            graphNumber = 2
                        Case 0, 3
                            graphNumber = 3
                        Case 4
                            graphNumber = 4
                        Case 5
                            'not applied

                    End Select
                    ' Code 3005 has curves 1 to 4 only; rock gets none.
                    If graphNumber > 0 Then
                        QBOND = Soil_EST_BondPL_FranceProject62(PL, MyI.UnitSystem, graphNumber)
                    End If
                Case 3006
                    Dim graphNumber As Integer = -1
                    Select Case SOILTYPE
                        Case 2
                            graphNumber = 4
                        Case 1
                            graphNumber = 5
                        Case 0
                            graphNumber = 5
                        Case 3
                            graphNumber = 6

                        Case 4
                            'not applied,sub rocks only
                            graphNumber = 5
                        Case 5
                            'not applied
                            graphNumber = 7
                    End Select
                    If graphNumber > 0 Then
                        QBOND = Soil_EST_BondPL_FranceProject62(PL, MyI.UnitSystem, graphNumber)
                    End If
            End Select
            Return QBOND
        End Function
        ''' <summary>
        ''' Converts the limit pressure back to system 2 units, then qb = 14 χ (6 − χ), floored at
        ''' 0: zero at χ 0 and 6 and highest at 3 (126). χ 1.5 gives 94.5. Results are rescaled for
        ''' systems other than 2 and rounded to that system's rS decimals; an exception leaves 0.
        ''' </summary>
        Function Soil_EST_BondPL_FHWA2003(ByRef PL As Double, ByVal MyU As Integer) As Double
            'Not For Rocks but clays, ...all
            'Bond resistance Su° and true cohesion C°, for very weak to moderately strong rocks
            'Publication No.: FHWA-RD-91-048, 1991
            'FHWA-SA-97-069 (5 - 11)
            Dim qBond As Double
            Try
                Dim CHI As Double
                CHI = PL
                If (Not MyU = 2) Then

                    CHI *= (UnitConvert(MyU - 1).fc / UnitConvert(1).fc)
                End If
                ' Outside 0 to 6 the parabola goes negative, which the floor turns into 0.
                qBond = 14 * CHI * (6 - CHI)
                qBond = Math.Max(qBond, 0)
                If MyU > 2 Then
                    qBond *= (UnitConvert(1).S / UnitConvert(MyU - 1).S)
                    ' System 5 is scaled a further 0.0001; system 1 below uses the S ratio, then
                    ' 1000/144.
                    If MyU = 5 Then qBond *= 0.0001
                Else
                    If MyU = 1 Then
                        qBond *= UnitConvert(1).S / UnitConvert(MyU - 1).S
                        qBond *= 1000
                        qBond *= 1 / 144.0
                    End If
                End If


            Catch ex As Exception
            End Try


            ' Rounding uses the rS decimals of the project's unit system.
            Return Math.Round(qBond, UnitConvert(MyU - 1).rS)

        End Function
        ''' <summary>
        ''' Curves 1–4 rise along x·r(2 − r) with r = χ/(1 + 0.5 g) and stay at the cap x = 0.04 g
        ''' MPa once r reaches 1; curve 2 at χ 1 gives 0.08 × 0.5 × 1.5 = 0.06 MPa. Curves 5 and 6
        ''' take the smaller of two lines after flooring χ at 0.2 or 1; curve 7 is (χ + 0.4)/10. An
        ''' unknown curve leaves 0.
        ''' </summary>
        Public Function Soil_EST_BondPL_FranceProject62(ByRef PL As Double, ByVal MyU As Integer, ByVal GraphNumber As Integer) As Double
            'fhwa-rd-91-048-eftekhar
            'no glacial

            Dim qBond As Double
            Dim Chi As Double
            Dim x1 As Integer = GraphNumber
            Try
                Chi = PL
                Dim x As Double
                Dim x2 As Double
                If (Not MyU = 2) Then

                    Chi *= (UnitConvert(MyU - 1).fc / UnitConvert(1).fc)
                End If
                If GraphNumber >= 1 And GraphNumber <= 4 Then
                    x = GraphNumber * 0.04 '(MPa)
                    x2 = 1 + 0.5 * GraphNumber
                    ' At r = 1 the parabola equals x·1·1 = x, so the curve meets the cap without a
                    ' jump.
                    If Chi / x2 < 1 Then
                        qBond = x * (Chi / x2) * (2 - Chi / x2)
                    Else
                        qBond = x

                    End If
                ElseIf GraphNumber = 5 Then
                    'clay
                    Chi = Math.Max(0.2, Chi)
                    ' χ 1 gives min(0.0889, 0.1344) = 0.0889 MPa.
                    qBond = Math.Min((Chi - 0.2) / 9, (Chi + 3.3) / 32) '#9 (MPa)
                ElseIf GraphNumber = 6 Then
                    'sandy silt
                    Chi = Math.Max(1, Chi)
                    qBond = Math.Min((Chi + 0.4) / 9, (Chi + 4) / 32) '#9 (MPa)
                ElseIf GraphNumber = 7 Then
                    'silty sand
                    qBond = Math.Max((Chi + 0.4) / 10, 0) '#10 (MPa)

                End If
                ' MPa to kPa, the native result for unit system 2.
                qBond *= 1000 '(kpa)


                If MyU > 2 Then
                    qBond *= (UnitConvert(1).PR / UnitConvert(MyU - 1).PR)

                Else
                    If MyU = 1 Then
                        ' For system 1 the 0.001 and the later 1000 cancel, leaving just the fc
                        ' ratio.
                        qBond *= (0.001) '=> (MPa)
                        qBond *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc * 1000
                    End If
                End If

            Catch ex As Exception

            End Try
            Return Math.Round(qBond, UnitConvert(MyU - 1).rS)

        End Function

        ''' <summary>
        ''' Eight curves of bond against limit pressure in MPa: curves 1, 2 and 5 to 8 are straight
        ''' lines, curves 3 and 4 quartic fits. Curve 1 at PL 2 gives 0.25 MPa and curve 5 gives
        ''' 0.2821. The result is scaled to kPa, converted for systems other than 2 and rounded; an
        ''' unknown curve or an exception yields 0.
        ''' </summary>
        Public Function Soil_EST_BondPL_Bustamante(ByRef PL As Double, ByVal MyU As Integer, ByVal GraphNumber As Integer) As Double
            'qbond(KN/m2
            'Cbond(KN/m2)
            'fhwa-rd-91-048-eftekhar
            Dim qBond As Double
            Dim Cbond As Double
            Dim x1 As Integer = GraphNumber

            Try
                Cbond = PL
                If (Not MyU = 2) Then
                    Cbond *= (UnitConvert(MyU - 1).fc / UnitConvert(1).fc)
                End If
                Select Case GraphNumber
                    Case 1
                        qBond = 0.1 * Cbond + 0.05  '(MPa)
                    Case 2
                        qBond = 0.1 * Cbond
                    Case 3
                        qBond = (-0.014617) * Cbond ^ 4 + 0.094583 * Cbond ^ 3 - 0.223903 * Cbond ^ 2 + 0.319505 * Cbond + 0.000231
                    Case 4
                        qBond = (-0.0025) * Cbond ^ 4 + 0.021574 * Cbond ^ 3 - 0.068403 * Cbond ^ 2 + 0.149239 * Cbond - 0.00001
                    Case 5
                        qBond = (0.0821) * Cbond + 0.1179
                    Case 6
                        qBond = (0.0471) * Cbond + 0.1029
                    Case 7
                        qBond = (0.119) * Cbond + 0.081
                    Case 8
                        qBond = (0.0974) * Cbond + 0.0626

                End Select
                qBond *= 1000 '(kpa)

                If MyU > 2 Then
                    qBond *= (UnitConvert(1).PR / UnitConvert(MyU - 1).PR)

                Else
                    ' As in the other bond functions, system 1 ends up scaled only by the fc
                    ' ratio.
                    If MyU = 1 Then
                        qBond *= (0.001) '=> (MPa)
                        qBond *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc * 1000
                    End If
                End If


            Catch ex As Exception

            End Try
            Return Math.Round(qBond, UnitConvert(MyU - 1).rS)

        End Function
        ''' <summary>
        ''' Six capped quadratics of bond against limit pressure in MPa: the pressure is first
        ''' limited to each curve's cap (3.6, 5, 4, 3, 3, 4), so bond stops rising beyond it. An
        ''' unknown curve yields 0, and conversion and rounding follow the other bond functions.
        ''' </summary>
        Public Function Soil_EST_BondPL_Xp_P_94_240(ByRef PL As Double, ByVal MyU As Integer, ByVal GraphNumber As Integer) As Double
            'qbond(KN/m2
            'fhwa-rd-91-048-eftekhar
            Dim qBond As Double
            Dim Cbond As Double
            Dim x1 As Integer = GraphNumber

            Try
                Cbond = PL
                If (Not MyU = 2) Then
                    Cbond *= (UnitConvert(MyU - 1).fc / UnitConvert(1).fc)
                End If
                Select Case GraphNumber
                    Case 1
                        'Pl>30 ...once = 30

                        Cbond = Math.Min(Cbond, 3.6)
                        ' At or above the cap of 3.6, −0.0168 × 12.96 + 0.2384 × 3.6 ≈ 0.6405 MPa,
                        ' which becomes 640.5 kPa.
                        qBond = -0.0168 * Cbond ^ 2 + 0.2384 * Cbond

                    Case 2
                        Cbond = Math.Min(Cbond, 5)
                        qBond = -0.0032 * Cbond ^ 2 + 0.1127 * Cbond
                    Case 3
                        Cbond = Math.Min(Cbond, 4)
                        qBond = -0.0134 * Cbond ^ 2 + 0.108 * Cbond
                    Case 4
                        Cbond = Math.Min(Cbond, 3)
                        qBond = (-0.016) * Cbond ^ 2 + 0.0915 * Cbond
                    Case 5
                        Cbond = Math.Min(Cbond, 3)
                        qBond = (-0.0082) * Cbond ^ 2 + 0.0598 * Cbond
                    Case 6
                        Cbond = Math.Min(Cbond, 4)
                        qBond = (-0.0029) * Cbond ^ 2 + 0.0267 * Cbond

                End Select
                ' Results from every curve are scaled from MPa to kPa here before unit conversion.
                qBond *= 1000 '(kpa)

                If MyU > 2 Then
                    qBond *= (UnitConvert(1).PR / UnitConvert(MyU - 1).PR)

                Else
                    If MyU = 1 Then
                        qBond *= (0.001) '=> (MPa)
                        qBond *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc * 1000
                    End If
                End If


            Catch ex As Exception

            End Try
            Return Math.Round(qBond, UnitConvert(MyU - 1).rS)

        End Function
    End Class
End Module
End Namespace
