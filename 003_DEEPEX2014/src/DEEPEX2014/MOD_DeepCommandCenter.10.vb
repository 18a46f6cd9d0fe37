' Turns SPT blow counts into soil strength, stiffness and unit-weight values, and then applies
' design-section update commands across stages and walls. A single SPT value at one elevation is
' estimated by EstimateSoilFromSPT, which builds a three-point SPT record around that depth and
' uses the effective vertical stress there. The layer and project routines pick the SPT points
' whose depth falls inside a layer's elevation band and estimate a soil for each one.
' SetAverageSoilFromList then combines those soils into one, and the result replaces the matching
' entry in the soil list. The last two shared subs resolve the parent design section, ask or force
' the stage scope, build the wall list and pass everything to the per-wall update overload.
Imports DEEPEX2014.BASE_TYPES
Imports DEEPEX2014.DEEPEX_TYPES
Imports DEEPEX2014.PointForm
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.generalInputDefinitions
Imports DEEPEX2014.generalLibrary
Imports DEEPEX2014.PROJECTmanagement
Imports DEEPEX2014.MOD_DeepCalculator
Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter

    Partial Public Class DeepCommandCenters

#Region "Estimate Soil Parameters"
        ''' <summary>
        ''' Returns a new soil made from a copy of SOILinit, with friction, undrained strength, OCR,
        ''' stiffness and unit weights re-estimated from SPTval at elevation MyEL. Each group of
        ''' values is estimated only when its SL_EQ switch is on; otherwise the copied initial
        ''' values stay unchanged. SOILinit itself is not modified.
        ''' </summary>
        Public Function EstimateSoilFromSPT(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef B As MOD_BoringClass.Boring, ByRef SoilType As Integer, ByRef SL_EQ As MOD_Soil_Equations.Soil_Equations,
                                            ByRef SPTval As Double, ByRef MyEL As Double, ByRef SOILinit As MODsoils.Soil, ByRef MySoils As List(Of MODsoils.Soil), ByRef Slabs() As MOD_ConcreteSections.ConcreteSection,
                                            ByRef P3 As MOD_3D_Project.Project3D_Deep) As MODsoils.Soil
            Dim ElV As Double
            Dim OutSoil As New Soil(False)
            OutSoil.SoilType = SoilType

            ' Depth below the top of the boring's first layer. For example, a top layer at EL 100
            ' and MyEL 95 give ElV = 5.
            ElV = B.MyLayers(1).EL - MyEL

            ' The copy runs after SoilType is assigned, so the type that ends up on OutSoil is
            ' whatever SOILinit carries, not the SoilType argument.
            SOILinit.CopyTo(OutSoil)

            OutSoil.Model = SoilModel.model_1_MOHR_COULOMB
            Dim SoilCode As New General_SoilCode
            ' A freshly reset soil code is passed to both the stress and SPT routines, so no
            ' project-specific code settings affect these estimates.
            MOD_SoilCodes.Reset_SoilCode(SoilCode)

            ' The SPT record's estimators work on a profile, so the single blow count is spread
            ' over three points at ElV - 0.5, ElV and ElV + 0.5. With ElV = 5 these are at depths
            ' 4.5, 5 and 5.5, and all three hold the same SPT value, so the profile is uniform
            ' around the target depth.
            Dim SPT_REC As New SPT_Record
            ReDim SPT_REC.DP(2)
            SPT_REC.DP(0).Z = ElV - 0.5
            SPT_REC.DP(1).Z = ElV
            SPT_REC.DP(2).Z = ElV + 0.5
            SPT_REC.DP(0).SPT = SPTval
            SPT_REC.DP(1).SPT = SPTval
            SPT_REC.DP(2).SPT = SPTval

            ' Water pressure counts only when the water table lies above MyEL. For example,
            ' WaterEL 98 and MyEL 95 give 3 × the water unit weight of stage 0 × ConvG, while a
            ' water table below MyEL gives 0.
            Dim WaterEL As Double = Water_EL(0, B.X, DS, 0, Nothing)
            Dim WaterP As Double = Math.Max(WaterEL - MyEL, 0) * DS.Staging(0).Water.g * DS.ProjectInfo.ConvG
            ' The effective vertical stress at MyEL is measured at the boring's X for stage 0. It
            ' feeds the friction, Su and OCR correlations that follow.
            Dim VERT_STRESS As Double = SVE(Slabs, 0, B.X, MyEL, WaterEL, WaterP, B, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, SoilCode, False, P3)

            Dim ResV1, ResV2, ResV3 As Double
            ' An equation index of 0 or less means friction is not estimated from SPT, and the
            ' copied FR is kept.
            If SL_EQ.SoilFrictionSPT_Equation > 0 Then
                Dim XmlRes As New MOD_XmlResults.MyXML_Result
                OutSoil.FR = SPT_REC.SetFrictionAtElevation(ElV, OutSoil, VERT_STRESS, SoilCode, SL_EQ.SoilFrictionSPT_Equation, False, DS.ProjectInfo, XmlRes, ResV1, ResV2, ResV3)
            End If

            If SL_EQ.EstimateSu_FromSPT Then 'ONLY FOR CLAYS
                If SoilType = 1 Then
                    Dim XmlSu As New MOD_XmlResults.MyXML_Result
                    OutSoil.SoilType = 1
                    ' Su comes back in the project's units and is divided by ConvC to store it in
                    ' the soil's internal units.
                    OutSoil.Su = SPT_REC.SetUndrainedStrengthAtElevation(ElV, OutSoil, VERT_STRESS, SoilCode, XmlSu, DS.ProjectInfo) / DS.ProjectInfo.ConvC
                    Dim PI As Double = SPT_REC.PlasticityIndexClaySPT(SPTval)
                    OutSoil.FRcv = Math.Round(Soil_EST_FRcvClays(PI, True), 1)
                    ' The peak angle is atan(tan(FRcv) / 1.5), converted between degrees and
                    ' radians. For example, FRcv = 30° gives tan 0.577 / 1.5 = 0.385, so atan
                    ' gives about 21.1°. Both angles are rounded to one decimal.
                    OutSoil.FRpeak = Math.Round(Math.Atan(Math.Tan(OutSoil.FRcv * Math.PI / 180) / 1.5) * 180 / Math.PI, 1)
                End If

            End If

            Dim OCRres As Double
            If SL_EQ.EstimateKoOCR_FromSPT Then
                If SoilType = 0 Or SoilType = 3 Or SoilType = 2 Then ' only sands and sensitive fine soils
                    Dim XmlOCR As New MOD_XmlResults.MyXML_Result
                    ' OCR is estimated from the same stress value, which is passed in both stress
                    ' positions.
                    OutSoil.OCR = SPT_REC.SetOCRatElevation(ElV, OutSoil, VERT_STRESS, OCRres, VERT_STRESS, P3.GeneralInfo)
                    Dim KoEst As Double = Ko_MayneKullhawy_1982_Sands(OutSoil.OCR, OutSoil.FR, False)
                End If

            End If

            If SL_EQ.EstimateE_FromSPT Then
                EstimateSoilE_GTfromSPT(OutSoil, SPTval, DS.ProjectInfo.UnitSystem)
                If OutSoil.SoilType = 2 Then ' Loess
                    ' The unit-weight reduction applies only when the type is 2 and the
                    ' description contains "loess" in any letter case. For example, gt = 18
                    ' becomes 16.2, which is then rounded to RoundF digits.
                    If OutSoil.Description.ToLower.Contains("loess") Then
                        OutSoil.gd *= 0.9
                        OutSoil.gt *= 0.9
                        OutSoil.gd = Math.Round(OutSoil.gd, DS.ProjectInfo.RoundF)
                        OutSoil.gt = Math.Round(OutSoil.gt, DS.ProjectInfo.RoundF)
                    End If

                End If
            End If

            Return OutSoil
        End Function

        ''' <summary>
        ''' Works like EstimateSoilFromSPT but returns only the friction angle, at horizontal
        ''' position MyX. Depth is measured from the ground surface at MyX instead of from the
        ''' boring's top layer. IsRad is passed straight to the friction estimator.
        ''' </summary>
        Public Function EstimateSoilFrictionFromSPT(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef B As MOD_BoringClass.Boring, ByRef SoilType As Integer, ByRef SL_EQ As MOD_Soil_Equations.Soil_Equations,
                                                    ByRef SPTval As Double, ByRef MyEL As Double, ByRef SOILinit As MODsoils.Soil, ByRef MySoils As List(Of MODsoils.Soil),
                                                    ByRef MyX As Double, ByRef IsRad As Boolean, ByRef Slabs() As MOD_ConcreteSections.ConcreteSection, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            Dim ElV As Double
            Dim OutSoil As New Soil(False)
            OutSoil.SoilType = SoilType

            ElV = Y_SurfaceGeneral(0, MyX, DS, P3) - MyEL
            SOILinit.CopyTo(OutSoil)

            Dim ResV1, ResV2, ResV3 As Double
            ' A point at or above the ground surface (ElV <= 0) has no overburden to correlate
            ' with, so the copied initial FR is returned unchanged.
            If ElV <= 0 Then Return OutSoil.FR
            OutSoil.Model = SoilModel.model_1_MOHR_COULOMB
            Dim SoilCode As New General_SoilCode
            MOD_SoilCodes.Reset_SoilCode(SoilCode)

            Dim SPT_REC As New SPT_Record
            ReDim SPT_REC.DP(2)
            SPT_REC.DP(0).Z = ElV - 0.5
            SPT_REC.DP(1).Z = ElV
            SPT_REC.DP(2).Z = ElV + 0.5
            SPT_REC.DP(0).SPT = SPTval
            SPT_REC.DP(1).SPT = SPTval
            SPT_REC.DP(2).SPT = SPTval

            Dim WaterEL As Double = Water_EL(0, MyX, DS, 0, Nothing)
            Dim WaterP As Double = Math.Max(WaterEL - MyEL, 0) * DS.Staging(0).Water.g * DS.ProjectInfo.ConvG
            Dim VERT_STRESS As Double = SVE(Slabs, 0, MyX, MyEL, WaterEL, WaterP, B, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, SoilCode, False, P3)

            If SL_EQ.SoilFrictionSPT_Equation > 0 Then
                Dim XmlRes As New MOD_XmlResults.MyXML_Result
                OutSoil.FR = SPT_REC.SetFrictionAtElevation(ElV, OutSoil, VERT_STRESS, SoilCode, SL_EQ.SoilFrictionSPT_Equation, IsRad, DS.ProjectInfo, XmlRes, ResV1, ResV2, ResV3)
            End If


            Return OutSoil.FR
        End Function

        ''' <summary>
        ''' Sets E, gt and gd from the blow count according to the soil classification. Each class
        ''' uses its own delta_Dr for the E correlation and its own class code (0, 1 or 2) for the
        ''' unit-weight correlation, and gd is always set equal to gt. A classification that matches
        ''' no case keeps its existing E and unit weights, but every soil leaves here with rEur =
        ''' 3.0 and OCR = 1.0.
        ''' </summary>
        Public Sub EstimateSoilE_GTfromSPT(ByRef SL As MODsoils.Soil, ByRef nSPT As Double, ByVal UnitSystem As Integer)

            'GT values are interpreted from CLough and O'Rourke, Arich E from Randolph values
            'classes "sands", "clays", "sensitive fine soils","soft rock"

            Select Case SL.SoilType
                Case MODsoils.SoilClassification.sands
                    Dim delta_Dr As Double = 0.4 'Default value 40% 
                    SL.E = Soil_EST_E_RandolphNSPT(nSPT, delta_Dr, UnitSystem)
                    SL.gt = Soil_EST_GT_Nspt(nSPT, 0, UnitSystem)
                    SL.gd = SL.gt
                Case MODsoils.SoilClassification.CalcareousSand
                    Dim delta_Dr As Double = 0.35
                    SL.E = Soil_EST_E_RandolphNSPT(nSPT, delta_Dr, UnitSystem)
                    SL.gt = Soil_EST_GT_Nspt(nSPT, 0, UnitSystem)
                    SL.gd = SL.gt
                Case MODsoils.SoilClassification.SensitiveFine
                    Dim delta_Dr As Double = 0.45
                    ' For this class, cohesion is set to one tenth of the SPT-based undrained
                    ' strength.
                    SL.c = Soil_EST_Su_Nspt(nSPT, UnitSystem) * 0.1
                    SL.E = Soil_EST_E_RandolphNSPT(nSPT, delta_Dr, UnitSystem)
                    SL.gt = Soil_EST_GT_Nspt(nSPT, 1, UnitSystem)
                    SL.gd = SL.gt
                Case MODsoils.SoilClassification.Clay
                    Dim delta_Dr As Double = 0.5
                    SL.E = Soil_EST_E_RandolphNSPT(nSPT, delta_Dr, UnitSystem)
                    SL.gt = Soil_EST_GT_Nspt(nSPT, 2, UnitSystem)
                    SL.gd = SL.gt

            End Select
            SL.rEur = 3.0
            SL.OCR = 1.0


        End Sub


        ''' <summary>
        ''' Builds one soil for the band between EL1 and EL2 by estimating a soil at every SPT point
        ''' inside it and averaging them. If no point falls in the band, the result is a plain copy
        ''' of MySLinitial.
        ''' </summary>
        Public Function EstimateSoilLayerFromSPT(ByRef MySLinitial As MODsoils.Soil, ByRef EL1 As Double, ByRef EL2 As Double, ByRef SPT_REC As SPT_Record,
                                                 ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef B As MOD_BoringClass.Boring, ByRef SoilType As Integer,
                                                 ByRef SL_EQ As MOD_Soil_Equations.Soil_Equations,
                                                 ByRef MySoils As List(Of MODsoils.Soil), ByRef Slabs() As MOD_ConcreteSections.ConcreteSection, ByRef P3 As MOD_3D_Project.Project3D_Deep) As MODsoils.Soil
            '********************************************************************************
            'EL1 is the higher elevation
            '********************************************************************************
            Dim SL As New Soil(False)

            MySLinitial.CopyTo(SL)
            Dim SLlst As New List(Of Soil)
            Dim MySLa As Soil
            Dim ElV As Double

            ElV = Y_SurfaceGeneral(0, B.X, DS, P3)
            Dim SL1 As Soil

            For iL1 = 0 To SPT_REC.DP.GetUpperBound(0)
                ' The band is expressed as depth below the surface, from surface - EL1 inclusive
                ' to surface - EL2 exclusive. For example, a surface at 100 with EL1 = 98 and EL2
                ' = 92 keeps points where 2 <= Z < 8, and a point lying exactly on a boundary
                ' belongs to the lower layer.
                If SPT_REC.DP(iL1).Z >= ElV - EL1 And SPT_REC.DP(iL1).Z < ElV - EL2 Then
                    SL1 = New Soil(False)
                    ' The elevation of each point is rebuilt as surface minus Z before it is
                    ' passed to the single-point estimator.
                    SL1 = EstimateSoilFromSPT(DS, B, SoilType, SL_EQ, SPT_REC.DP(iL1).SPT, ElV - SPT_REC.DP(iL1).Z, MySLinitial, MySoils, Slabs, P3)
                    SLlst.Add(SL1)
                End If
            Next


            If SLlst.Count > 0 Then
                SL = SetAverageSoilFromList(SLlst, SL_EQ, SoilType, MySLinitial)
                ' Only an averaged soil receives a new tag, so it is told apart from the initial
                ' soil it was copied from.
                SL.TAG = Soil.GetNextTag()

            End If

            MySLa = SL
            Return MySLa
        End Function

        ''' <summary>
        ''' Merges several estimated soils into one, starting from a copy of SOILINIT so that every
        ''' property not averaged here keeps its initial value. FR, c, Su and E are each moved from
        ''' their mean with that property's standard deviation and the fraction RANGE_PERCENT / 100
        ''' through xAtCumulativeDensityFunction, and then clamped at zero. The unit weights gd and
        ''' gt keep their plain mean. An empty list returns the unchanged copy.
        ''' </summary>
        Public Function SetAverageSoilFromList(ByRef SL As List(Of Soil), ByRef SL_EQ As MOD_Soil_Equations.Soil_Equations, ByRef SOILTYPE As Integer, ByRef SOILINIT As MODsoils.Soil) As MODsoils.Soil
            Dim OutSoil As New MODsoils.Soil(False)
            SOILINIT.CopyTo(OutSoil)

            If SL.Count > 0 Then
                Dim iB As Integer = SL.Count - 1
                Dim E(iB) As Double
                Dim FR(iB) As Double
                Dim SU(iB) As Double
                Dim C(iB) As Double
                Dim GD(iB) As Double
                Dim GT(iB) As Double
                For i = 0 To SL.Count - 1
                    E(i) = SL(i).E
                    FR(i) = SL(i).FR
                    C(i) = SL(i).c
                    SU(i) = SL(i).Su
                    GD(i) = SL(i).gd
                    GT(i) = SL(i).gt
                Next

                OutSoil.FR = GetAverage(FR)
                OutSoil.c = GetAverage(C)
                OutSoil.Su = GetAverage(SU)
                OutSoil.E = GetAverage(E)
                OutSoil.gd = GetAverage(GD)
                OutSoil.gt = GetAverage(GT)

                Dim StdevE, StDevFR, STdevC, STDevSU, STDevGD, STDevGT As Double

                StdevE = GetStandardDeviation(E)
                StDevFR = GetStandardDeviation(FR)
                STdevC = GetStandardDeviation(C)
                STDevSU = GetStandardDeviation(SU)
                STDevGD = GetStandardDeviation(GD)
                STDevGT = GetStandardDeviation(GT)
                ' RANGE_PERCENT is stored as a percentage. For example, a value of 5 becomes 0.05
                ' before it is handed to the distribution function.
                Dim RANGE_PER As Double = SL_EQ.RANGE_PERCENT / 100.0
                OutSoil.FR = xAtCumulativeDensityFunction(OutSoil.FR, StDevFR, RANGE_PER)
                OutSoil.FR = Math.Max(OutSoil.FR, 0)

                OutSoil.c = xAtCumulativeDensityFunction(OutSoil.c, STdevC, RANGE_PER)
                OutSoil.c = Math.Max(OutSoil.c, 0)

                ' Undrained strength is adjusted this way only for soil type 1. Other types keep
                ' the plain mean Su.
                If SOILTYPE = 1 Then
                    OutSoil.Su = xAtCumulativeDensityFunction(OutSoil.Su, STDevSU, RANGE_PER)
                    OutSoil.Su = Math.Max(OutSoil.Su, 0)
                End If

                OutSoil.E = xAtCumulativeDensityFunction(OutSoil.E, StdevE, RANGE_PER)
                OutSoil.E = Math.Max(OutSoil.E, 0.0)

            End If

            Return OutSoil
        End Function

        ''' <summary>
        ''' Creates B_out from B_in with layers that have their own soil entries in MySoilsOut, and
        ''' then re-estimates each of those soils from SPT_REC over its layer's elevation band. The
        ''' input boring and MySoilsIn are still used for the surface, position and stress
        ''' calculation.
        ''' </summary>
        Public Sub SetBoringAndAverageSoilsSPT(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                               ByRef B_in As MOD_BoringClass.Boring, ByRef B_out As MOD_BoringClass.Boring, ByRef SPT_REC As SPT_Record,
                                               ByRef MySoilsIn As List(Of MODsoils.Soil), ByRef MySoilsOut As List(Of MODsoils.Soil),
                                               ByRef Slabs() As MOD_ConcreteSections.ConcreteSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Dim BOTel As Double = DS.ProjectInfo.Bottom
            B_out = B_in.SetBoringWithIndependentLayers(MySoilsIn, MySoilsOut)
            Dim DeepCommand As New DeepCommandCenters

            Dim NlayersOut As Integer = B_out.Nlayers
            ' Layers are numbered from 1. Each band runs from a layer's top elevation down to the
            ' next layer's top, and the last layer runs down to the project bottom.
            For iLayer = 1 To NlayersOut
                Dim EL1 As Double = B_out.MyLayers(iLayer).EL
                Dim EL2 As Double
                If iLayer < NlayersOut Then
                    EL2 = B_out.MyLayers(iLayer + 1).EL
                Else
                    EL2 = BOTel
                End If
                MySoilsOut(B_out.MyLayers(iLayer).LayerIndx) = DeepCommand.EstimateSoilLayerFromSPT(MySoilsOut(B_out.MyLayers(iLayer).LayerIndx), EL1, EL2, SPT_REC,
                                                                                                    DS, B_in, MySoilsOut(B_out.MyLayers(iLayer).LayerIndx).SoilType,
                                                                                                    DS.Soil_Equation, MySoilsIn, Slabs, P3)


            Next
        End Sub

        ''' <summary>
        ''' Gives each soil used in boring B one set of values. The SPT-based estimates from every
        ''' layer that references that soil are pooled, so layers sharing a soil get a single
        ''' averaged result. A soil with no SPT points in any of its layers keeps its current entry.
        ''' </summary>
        Public Sub EstimateSoilsForLayersFromSPT(ByRef B As MOD_BoringClass.Boring, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                 ByRef MySoils As List(Of MODsoils.Soil), ByRef SPT_REC As SPT_Record, ByRef SL_EQ As MOD_Soil_Equations.Soil_Equations,
                                                 ByRef Slabs() As MOD_ConcreteSections.ConcreteSection, ByRef p3 As MOD_3D_Project.Project3D_Deep)

            Dim SoilIndexes As New List(Of Integer)

            Dim BOTel As Double = DS.ProjectInfo.Bottom
            B.AddSoilTypesToSoilList(SoilIndexes)
            Dim YsurfaceG As Double
            ' The ground surface is computed once at the boring's X and used as the depth
            ' reference for all layers.
            YsurfaceG = Y_SurfaceGeneral(0, B.X, DS, p3)

            For iSoilsInLayer = 0 To SoilIndexes.Count - 1
                Dim SLLST As New List(Of Soil)
                For iLayer = 1 To B.Nlayers
                    If B.MyLayers(iLayer).LayerIndx = SoilIndexes(iSoilsInLayer) Then
                        AddSPTsoilsToList(SLLST, B, DS, YsurfaceG, iLayer, MySoils, SoilIndexes(iSoilsInLayer), SL_EQ, BOTel, SPT_REC, Slabs, p3)
                    End If
                Next
                If SLLST.Count > 0 Then
                    MySoils(SoilIndexes(iSoilsInLayer)) = SetAverageSoilFromList(SLLST, SL_EQ, MySoils(SoilIndexes(iSoilsInLayer)).SoilType, MySoils(SoilIndexes(iSoilsInLayer)))
                End If
            Next

        End Sub

        ''' <summary>
        ''' Appends to SL one estimated soil for each SPT point inside layer iL's band, using soil
        ''' MySLindx as the starting soil and its type. The band rule matches
        ''' EstimateSoilLayerFromSPT: depth from surface yS1 - EL1 inclusive to yS1 - EL2 exclusive,
        ''' with the last layer ending at BOTel.
        ''' </summary>
        Public Sub AddSPTsoilsToList(ByRef SL As List(Of Soil), ByRef B As MOD_BoringClass.Boring, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                     ByRef yS1 As Double, ByRef iL As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef MySLindx As Integer, ByRef SL_EQ As MOD_Soil_Equations.Soil_Equations,
                                     ByRef BOTel As Double, ByRef SPT_REC As SPT_Record, ByRef Slabs() As MOD_ConcreteSections.ConcreteSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Dim EL1 As Double = B.MyLayers(iL).EL
            Dim EL2 As Double
            If iL < B.Nlayers Then
                EL2 = B.MyLayers(iL + 1).EL
            Else
                EL2 = BOTel
            End If

            Dim SL1 As Soil

            For iL1 = 0 To SPT_REC.DP.GetUpperBound(0)
                If SPT_REC.DP(iL1).Z >= yS1 - EL1 And SPT_REC.DP(iL1).Z < yS1 - EL2 Then
                    SL1 = New Soil(False)
                    SL1 = EstimateSoilFromSPT(DS, B, MySoils(MySLindx).SoilType, SL_EQ, SPT_REC.DP(iL1).SPT, yS1 - SPT_REC.DP(iL1).Z, MySoils(MySLindx), MySoils, Slabs, P3)

                    ' Each point's soil gets its own tag before it is added to the list.
                    SL1.TAG = Soil.GetNextTag()
                    SL.Add(SL1)

                End If
            Next

        End Sub

        ''' <summary>
        ''' Pools SPT evidence across all design sections, so each soil gets one averaged set of
        ''' values built from every SPT record that an unlinked design section points to. The call
        ''' does nothing when there are no records or no qualifying soils.
        ''' </summary>
        Public Sub EstimateSoilLayersFromSPT_AllDS(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef B As List(Of MOD_BoringClass.Boring),
                                                   ByRef SPT_REC As List(Of SPT_Record), ByRef SL_EQ As MOD_Soil_Equations.Soil_Equations, ByRef MySoils As List(Of MODsoils.Soil),
                                                   ByRef P3 As MOD_3D_Project.Project3D_Deep)
            If SPT_REC Is Nothing Then Exit Sub
            If SPT_REC.Count = 0 Then Exit Sub

            Dim SoilIndxlst As New List(Of Integer)

            For iDS = 0 To DS.GetUpperBound(0)
                ' Only design sections that are not linked to another section and that have an SPT
                ' record (SPTindex >= 0) add their boring's soils to the candidate list.
                If DS(iDS).LinkToDesignSection = False Then
                    If DS(iDS).SPTindex >= 0 Then
                        P3.Borings(DS(iDS).BoringIndex).AddSoilTypesToSoilList(SoilIndxlst)
                    End If
                End If
            Next

            If SoilIndxlst.Count = 0 Then Exit Sub

            For iSL = 0 To SoilIndxlst.Count - 1
                Dim SoilList1 As New List(Of Soil)
                For iSPT = 0 To SPT_REC.Count - 1
                    Dim iDSindxToDo As Integer = -1

                    ' Only the first unlinked design section that references record iSPT is used,
                    ' so each record adds its points once, measured against that section's boring,
                    ' ground surface and bottom.
                    For iDS1 = 0 To DS.GetUpperBound(0)
                        If DS(iDS1).SPTindex = iSPT And Not DS(iDS1).LinkToDesignSection Then
                            iDSindxToDo = iDS1
                            Exit For
                        End If
                    Next
                    If iDSindxToDo >= 0 Then

                        Dim iB As Integer = DS(iDSindxToDo).BoringIndex
                        Dim yS1 As Double = Y_SurfaceGeneral(0, B(iB).X, DS(iDSindxToDo), P3)
                        Dim BOTel As Double = DS(iDSindxToDo).ProjectInfo.Bottom
                        For iL = 1 To B(iB).Nlayers
                            If B(iB).MyLayers(iL).LayerIndx = SoilIndxlst(iSL) Then
                                AddSPTsoilsToList(SoilList1, B(iB), DS(iDSindxToDo), yS1, iL, MySoils, SoilIndxlst(iSL), SL_EQ, BOTel, SPT_REC(iSPT), P3.Slabs, P3)
                            End If
                        Next
                    End If
                Next
                If SoilList1.Count > 0 Then
                    MySoils(SoilIndxlst(iSL)) = SetAverageSoilFromList(SoilList1, SL_EQ, MySoils(SoilIndxlst(iSL)).SoilType, MySoils(SoilIndxlst(iSL)))

                End If
            Next

        End Sub

        ''' <summary>
        ''' Returns the zero-based indexes of items that are checked or in the indeterminate state.
        ''' Only unchecked items are left out.
        ''' </summary>
        Public Shared Function ListOfCheckedItemsFromCheckListBox(ByRef C As CheckedListBox) As List(Of Integer)
            Dim ListOFindx As New List(Of Integer)
            For ii = 0 To C.Items.Count - 1
                If C.GetItemCheckState(ii) <> CheckState.Unchecked Then
                    ListOFindx.Add(ii)
                End If
            Next
            Return ListOFindx
        End Function

#End Region
        ''' <summary>
        ''' Sends an update command to the parent of design section nDES. It first decides whether
        ''' the command covers all stages and which walls it targets. Any exception raised inside is
        ''' caught and discarded, so the caller receives no error.
        ''' </summary>
        Public Shared Sub ApplyUpdateCommandWithAsk(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef nDES As Integer, ByRef StageCur As Integer, ByVal nB As Integer, ByVal VALID As Boolean,
                                               ByVal MySIDE As Integer, ByVal ApplyToAllWallsB As Boolean, ByVal WallNumber As List(Of Integer),
                                               ByRef ValueParameterInteger As Integer,
                                               ByVal SelectedWallIndx As Integer,
                                               ByVal TitleS As String, ByVal tempMSG As String,
                                               Optional ByVal AskApplyToAllStages As Boolean = True, Optional ByRef ForceApplyToAllStages As Boolean = False)

            Try
                Dim nDSparent As Integer
                Dim StageCURindx As Integer
                Dim MyMessageS As String
                Dim ApplyToAllStagesB As Boolean

                nDSparent = nDES

                ' Commands are always applied to the parent section that nDES resolves to, not
                ' necessarily to nDES itself.
                nDSparent = MOD_DesignSections.GetMyDSparent(P3.DesignSections, nDSparent)
                StageCURindx = StageCur

                Dim WallNumberMy As Integer = 0
                WallNumberMy = SelectedWallIndx
                WallNumberMy = Math.Max(WallNumberMy, 0)

                MyMessageS = Reports.lstr(5092) '"Do you want to apply all design sections? "
                ' A section with no stages always applies to all stages. Otherwise the user is
                ' asked when AskApplyToAllStages is True, and when it is False,
                ' ForceApplyToAllStages decides.
                If P3.DesignSections(nDSparent).GetNumberOfStages > 0 Then
                    If AskApplyToAllStages Then
                        If MsgBox(MyMessageS, vbYesNo, TitleS) = vbYes Then
                            ApplyToAllStagesB = True
                        End If
                    Else
                        If ForceApplyToAllStages Then
                            ApplyToAllStagesB = True
                        End If

                    End If
                Else
                    ApplyToAllStagesB = True
                End If

                Dim myWallNumberList As New List(Of Integer)
                If WallNumber IsNot Nothing Then
                    myWallNumberList.AddRange(WallNumber)
                End If
                ' With no walls given, wall 0 is the default target.
                If myWallNumberList.Count = 0 Then
                    myWallNumberList.Add(0)
                End If
                ' The all-walls option replaces any given list with indexes 0 through
                ' GetNumberOfWalls inclusive, taken from section nDES.
                If ApplyToAllWallsB Then
                    myWallNumberList.Clear()
                    For iWALL = 0 To P3.DesignSections(nDES).GetNumberOfWalls
                        myWallNumberList.Add(iWALL)

                    Next
                End If

                DeepCommandCenters.Update_Calc_CommandNewDS(P3.DesignSections(nDSparent), StageCur, nB, VALID, MySIDE, ApplyToAllStagesB, ApplyToAllWallsB,
                                 myWallNumberList, ValueParameterInteger)


                ' A Yes answer is written back through the ByRef flag. A caller that then passes
                ' AskApplyToAllStages = False with this flag keeps applying to all stages without
                ' asking again.
                If AskApplyToAllStages And ApplyToAllStagesB Then
                    ForceApplyToAllStages = True
                End If

            Catch ex As Exception

            End Try


        End Sub

        ''' <summary>
        ''' Runs the single-wall update overload once for each wall index in WallNumber, in list
        ''' order, with the same stage, side and value arguments. WallNumber must not be Nothing,
        ''' and an empty list performs no update.
        ''' </summary>
        Public Shared Sub Update_Calc_CommandNewDS(ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal MyN1 As Integer, ByVal nB As Integer, ByVal VALID As Boolean,
                                                   ByVal MySIDE As Integer, ByVal ApplyToAllStagesB As Boolean, ByVal ApplyToAllWallsB As Boolean, ByVal WallNumber As List(Of Integer), ByRef ValueParameterInteger As Integer)


            For iWall1 = 0 To WallNumber.Count - 1
                Update_Calc_CommandNewDS(DS, MyN1, nB, VALID, MySIDE, ApplyToAllStagesB, ApplyToAllWallsB, WallNumber(iWall1), ValueParameterInteger)
            Next

        End Sub

    End Class

End Module
End Namespace
