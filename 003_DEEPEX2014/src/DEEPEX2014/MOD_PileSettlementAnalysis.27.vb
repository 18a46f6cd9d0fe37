Imports Clipper2Lib
Imports DeepEx2


Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis

    Partial Public Class PileAnalysisCalculator

        'this class should contain only procecures to calculate pile behavior

        ''' <summary>
        ''' Results go to RES.TlossSteel and RES.TlossProtect at index MyN. Only the two listed
        ''' approaches set any loss; any other approach leaves both at 0.
        ''' </summary>
        Public Sub CalculateCorrosionThickness(ByRef MyN As Integer, ByRef H As Helical_Anchor, ByRef HA As Helical_Analysis_Settings, ByRef SP As Helical_Pile,
                                                   ByRef RES As HelicalPileResults, ByRef MyI As ProjectInformation)
            ' Tgalv is converted to working length units. SP.Tgalvanize is kept in its input scale
            ' for the zero tests below.
            Dim Tgalv As Double = SP.Tgalvanize 'in thousandths of an inch

            If MyI.UnitSystem = 1 Then
                'm
                Tgalv *= 0.001

            Else
                'english
                Tgalv *= 0.1 * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx

            End If

            Dim TlossGalvanize As Double
            Dim TlossSteel As Double
            Dim TimeLoss As Double
            Dim CorrosionTime As Double

            Select Case HA.CorrosionApproach
                Case Eh_Corr.ICC_AC358
                    If SP.Tgalvanize > 0 Then
                        If SP.ProtectionType = 0 Then
                            'before galv fails but first compute the loss rate in galv without loss
                            TlossGalvanize = ThicknessLoss_ICC_AC358(SP.ProtectionType, HA.TimeDesign, MyI)
                            ' The galvanizing is lost from both faces, so it is compared with
                            ' twice its thickness. If the loss stays within that, TlossSteel stays
                            ' 0 for this protection type.
                            If TlossGalvanize > Tgalv * 2 Then

                                'ONLY USE FIRST STEP LOSS
                                TlossGalvanize = Tgalv * 2
                                ' Find the year the galvanizing was fully consumed on both faces,
                                ' then run the remaining design life on the organic coating curve
                                ' (type 1) for bare steel.
                                TimeLoss = HA.TimeDesign - TimeFrom_ThicknessLoss_ICC_AC358(SP.ProtectionType, Tgalv * 2, MyI)

                                'then compute loss after the galvanizing loss
                                TlossSteel = ThicknessLoss_ICC_AC358(1, TimeLoss, MyI)

                            End If

                            'SINCE ALTERNATING SEDIMENTS SIDES: USE 1/2 TOTAL LOSS
                            TlossGalvanize *= 0.5

                        End If
                    End If


                    ' This overwrites any steel loss from the branch above. It also handles
                    ' protection type 0 without galvanizing, using the type 0 curve for the whole
                    ' design life.
                    If SP.ProtectionType = 1 Or SP.Tgalvanize = 0 Or SP.ProtectionType = 2 Then
                        TlossSteel = ThicknessLoss_ICC_AC358(SP.ProtectionType, HA.TimeDesign, MyI)
                    End If

                Case Eh_Corr.AASHTO
                    If SP.Tgalvanize > 0 Then
                        If SP.ProtectionType = 0 Then
                            TlossGalvanize = ThicknessLoss_AASHTO_Galvanizing(HA.TimeDesign, MyI)
                            If TlossGalvanize > Tgalv * 2 Then
                                ' OK this is no longer limited by asphalt coating

                                'CONVERT TO FORMER SCALE
                                TimeLoss = HA.TimeDesign - TimeFrom_ThicknessLossGalvanizing_AASHTO(Tgalv * 2, MyI)

                                TlossSteel = ThicknessLoss_AASHTO_BareSteel(TimeLoss, MyI)


                                'the loss in galvanize seems to increase with time. Should we weight this into account
                                'the corrosion?

                                'This discrepancy is because the galvanizing is abrasion resistant

                                'Another option is to use the combination approach used by MICHIBACHI and KAJIYAMA from good paper




                                TlossSteel *= 2

                            End If
                        End If
                    End If

                    If SP.ProtectionType = 1 Or SP.Tgalvanize = 0 Or SP.ProtectionType = 2 Then

                        CorrosionTime = HA.TimeDesign
                        If SP.ProtectionType = 2 Then
                            ' Type 2 starts corroding 16 years late. The clamp keeps the time at 0
                            ' for design lives under 16, so the linear rate never gives a negative
                            ' loss.
                            CorrosionTime = Math.Max(0, CorrosionTime - 16)
                        End If

                        TlossSteel = ThicknessLoss_AASHTO_BareSteel(CorrosionTime, MyI)

                        'SINCE BOTH SIDES COUNTED
                        TlossSteel *= 2

                    End If

            End Select


            'IF THE PILE IS A PIPE, CORROSION THICKNESS LOSS IS HALF THE RADIUS
            If H.SectionType = 1 Then TlossSteel /= 2

            'THE TLOSSGAL IS OFFSET BECAUSE IT WASN'T INCLUDED IN THE POUR
            If MyI.UnitSystem = 1 Then
                ' This undoes the conversion applied to Tgalv at the top, so TlossProtect is
                ' reported in the same scale as SP.Tgalvanize. TlossSteel stays in working length
                ' units.
                TlossGalvanize *= 1000
                'mm
            Else
                'english
                TlossGalvanize *= 10 * UnitConvert(MyI.UnitSystem - 1).Dx / UnitConvert(1).Dx
            End If
            'mm

            RES.TlossSteel(MyN) = TlossSteel
            RES.TlossProtect(MyN) = TlossGalvanize
        End Sub


        Public Sub CalculateCapacityDueToCorrosion(ByRef MyN As Integer, ByRef H As Helical_Anchor, ByRef MyXL As MyXML_Result,
                                                  ByRef RES As HelicalPileResults, ByRef MyI As ProjectInformation)

            Dim EffectiveThickness As Double = H.Tp
            Dim EffectiveOD As Double = H.Dp


            MyXL.Add_SimpleText("Examine capacity loss due to corrosion")

            Dim myD As String
            Dim myT As String

            'USE A CONSERVATIVELY ESTIMATED SECTION. Add loss to smallest outer diam
            EffectiveOD -= RES.TlossSteel(MyN) / 2

            MyXL.Add_SimpleEqual("Initial pile size D", "pile", Math.Round(H.Dp, MyI.RoundDX), MyI.UnitD)

            myD = MyI.UnitD & " effective pile size."
            MyXL.Add_TwoParameterSubtract("D", "new", "D", "pile", "0.5 T", "loss.steel", Math.Round(EffectiveOD, MyI.RoundDX), myD)

            If H.SectionType = 1 Then
                ' For pipes the thickness is replaced by the reduced radius. The zero check below
                ' then trips only when the whole diameter is consumed.
                EffectiveThickness = EffectiveOD / 2 'SW -NOTE THIS IS CHANGED TO RADIUS FOR PIPES
            Else

                EffectiveThickness -= RES.TlossSteel(MyN)

                MyXL.Add_SimpleEqual("Initial pile section thickness T", "pile", Math.Round(H.Tp, MyI.RoundDX), MyI.UnitD)
                myT = MyI.UnitD & " effective pile thickness."
                MyXL.Add_TwoParameterSubtract("T", "new", "T", "pile", "T", "loss.steel", Math.Round(EffectiveThickness, MyI.RoundDX), myT)
            End If

            Dim AreaRatio As Double
            Dim EffArea As Double
            If EffectiveThickness <= 0 Then
                RES.PultSTR(MyN) = 0
                RES.PallSTR(MyN) = 0
                Exit Sub
            End If

            ' Any section type not listed leaves AreaRatio at 0, so both capacities below become
            ' zero.
            Select Case H.SectionType
                Case PileShape.Pipe
                    ' For example, Dp = 0.30 and a steel loss of 0.01 give an OD of 0.295 and a
                    ' ratio of (0.295/0.30)^2 = 0.967.
                    AreaRatio = (EffectiveOD / H.Dp) ^ 2
                    MyXL.Add_TwoParameterFractionExtended("RAT", "areas", "D", "new", "2", "D", "pile", "2", Math.Round(AreaRatio, 3), " approximate area ratio")

                Case PileShape.SquareTube

                    EffArea = MOD_Struts.PipeA(EffectiveOD, EffectiveThickness, 6)
                    EffArea = Math.Max(EffArea, 0)
                    AreaRatio = EffArea / H.A
                    MyXL.Add_TwoParameterFractionExtended("RAT", "areas", "A", "new", "", "A", "initial", "", Math.Round(AreaRatio, 3), " approximate area ratio")
                Case PileShape.Hshape

                    ' This is the difference of two squares, outer side D and inner side D - 2T.
                    ' For example, D = 0.30 and T = 0.01 give 0.09 - 0.0784 = 0.0116. H.A must be
                    ' nonzero for the ratio.
                    EffArea = EffectiveOD ^ 2 - (EffectiveOD - 2 * EffectiveThickness) ^ 2
                    EffArea = Math.Max(EffArea, 0)
                    AreaRatio = EffArea / H.A
                    MyXL.Add_TwoParameterFractionExtended("RAT", "areas", "A", "new", "", "A", "initial", "", Math.Round(AreaRatio, 3), " approximate area ratio")

            End Select

            Dim ORIGULT As Double = RES.PultSTR(MyN)
            Dim ORIGstr As Double = RES.PallSTR(MyN)

            ' PultSTR and PallSTR are scaled in place. They must already hold the uncorroded
            ' capacities, and a second call on the same MyN would compound the reduction.
            RES.PultSTR(MyN) *= AreaRatio
            RES.PallSTR(MyN) *= AreaRatio

            MyXL.Add_TwoParameterMultiply("P", "CAP.STR.ULT", "RAT", "areas", "P", "CAP.STR.ULT.NoCorrosion",
                              Math.Round(RES.PultSTR(MyN), MyI.RoundF), MyI.UnitF, Math.Round(AreaRatio, 3), Math.Round(ORIGULT, MyI.RoundF) & MyI.UnitF)

            MyXL.Add_TwoParameterMultiply("P", "CAP.STR.DES", "RAT", "areas", "P", "CAP.STR.DES.NoCorrosion",
                              Math.Round(RES.PallSTR(MyN), MyI.RoundF), MyI.UnitF & " (design structural capacity)", Math.Round(AreaRatio, 3), Math.Round(ORIGstr, MyI.RoundF) & MyI.UnitF)

        End Sub


        ''' <summary>
        ''' Loss follows a power law in time. For example, type 0 at 50 years gives 25 * 50^0.65 =
        ''' 318 before unit scaling. An unlisted TYP returns 0.
        ''' </summary>
        Public Function ThicknessLoss_ICC_AC358(ByRef TYP As Integer, ByRef timeDes As Double, ByRef MyI As ProjectInformation) As Double

            Dim TH As Double
            Select Case TYP
                Case 0 'no protection
                    TH = 25 * (timeDes) ^ 0.65 'mils
                Case 1 'organic coating
                    TH = 40 * (timeDes) ^ 0.8
                Case 2
                    ' Type 2 starts corroding 16 years late. The clamp keeps the time at 0 for
                    ' design lives under 16.
                    TH = 40 * Math.Max(0, timeDes - 16) ^ 0.8 'BBtest
            End Select

            TH *= ConvertFactorThicknessLossToProperUnits(MyI)

            'THE TLOSSGAL IS OFFSET BECAUSE IT WASN'T INCLUDED IN THE POUR
            Return TH

        End Function

        ''' <summary>
        ''' This inverts ThicknessLoss_ICC_AC358 for the same TYP. For example, 318 for type 0
        ''' returns (318/25)^(1/0.65) = 50 years.
        ''' </summary>
        Public Function TimeFrom_ThicknessLoss_ICC_AC358(ByRef TYP As Integer, ByRef TH1 As Double, ByRef MyI As ProjectInformation) As Double

            Dim TH As Double = TH1
            TH *= 1 / ConvertFactorThicknessLossToProperUnits(MyI)

            Dim TimeLoss As Double

            Select Case TYP
                Case 0 'no protection
                    TimeLoss = (TH / 25) ^ (1 / 0.65) ' Convert back to time
                Case 1 'organic coating
                    TimeLoss = (TH / 40) ^ (1 / 0.8)
                Case 2
                    TimeLoss = (TH / 40) ^ (1 / 0.8) + 16
            End Select


            Return TimeLoss

        End Function
        ''' <summary>
        ''' This inverts the two-rate galvanizing curve. For example, 2.22 before scaling is past
        ''' the 0.3 knee, so 2 + (2.22 - 0.3)/0.04 = 50 years.
        ''' </summary>
        Public Function TimeFrom_ThicknessLossGalvanizing_AASHTO(ByRef TH1 As Double, ByRef MyI As ProjectInformation) As Double

            Dim TH As Double = TH1
            TH *= 1 / ConvertFactorThicknessLossToProperUnits(MyI)

            Dim a As Double = 0.3
            If TH <= a Then Return TH / 0.15

            Return 2 + (TH - a) / 0.04

        End Function

        Public Function TimeFrom_ThicknessLossSteel_AASHTO(ByRef TH1 As Double, ByRef MyI As ProjectInformation) As Double

            Dim TH As Double = TH1
            TH *= 1 / ConvertFactorThicknessLossToProperUnits(MyI)


            Return TH / 0.12

        End Function

        ''' <summary>
        ''' The rate is 0.15 per year for the first 2 years, reaching 0.3, then 0.04 per year. For
        ''' example, 50 years gives 0.3 + 0.04 * 48 = 2.22 before scaling.
        ''' </summary>
        Public Function ThicknessLoss_AASHTO_Galvanizing(ByRef timeDes As Double, ByRef MyI As ProjectInformation) As Double

            'account due to asphalt galv coating, 1/3 the loss rate of

            If timeDes <= 2 Then
                ThicknessLoss_AASHTO_Galvanizing = 0.15 * (timeDes)
            Else
                ThicknessLoss_AASHTO_Galvanizing = 0.3
                ThicknessLoss_AASHTO_Galvanizing += 0.04 * (timeDes - 2)
            End If
            ThicknessLoss_AASHTO_Galvanizing *= ConvertFactorThicknessLossToProperUnits(MyI)

        End Function

        ''' <summary>
        ''' Loss is linear at 12 per year before unit scaling. Callers double it to count both
        ''' faces.
        ''' </summary>
        Public Function ThicknessLoss_AASHTO_BareSteel(ByRef timeDes As Double, ByRef MyI As ProjectInformation) As Double

            Dim TH As Double = 12 * timeDes
            TH *= ConvertFactorThicknessLossToProperUnits(MyI)

            Return TH

        End Function

        Public Function ConvertFactorThicknessLossToProperUnits(ByRef MyI As ProjectInformation) As Double

            ' Every forward loss formula multiplies by this factor and every inverse divides by
            ' it. Forward and inverse stay consistent in any unit system.
            ConvertFactorThicknessLossToProperUnits = 0.0001 * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx

        End Function

        ''' <summary>
        ''' This returns the fraction of plate thickness left, floored at 0. For example, Th 0.5
        ''' with a loss of 0.1 gives 0.8. HPL.Th must be nonzero when there is a loss.
        ''' </summary>
        Public Function AdjustPlateSTR_ForCorrosionLoss(ByRef myN As Integer, ByRef H As HelicalPileResults, ByRef HPL As Helical_Plate) As Double

            Dim adjSTR As Double = 1.0#

            If H.TlossSteel(myN) > 0.0# Then adjSTR = (HPL.Th - H.TlossSteel(myN)) / HPL.Th
            adjSTR = Math.Max(adjSTR, 0.0#)

            Return adjSTR


        End Function


        Public Function PerformLateralAnalysisOneStage(ByRef iST As Integer, ByRef LatAnalysisType As Integer,
                                                      ByVal OptRecalcCap As Boolean, ByRef DS As DesignSection, ByRef SP As Helical_Pile,
                                                      ByRef HA As Helical_Analysis_Settings, ByRef RES As HelicalPileResults,
                                                      ByRef MyAxLoads As LoadGroup, ByRef MyLoadsTrap As TrapLoadGroup,
                                                      ByVal OptRecalculateNHcapacityEnvelopes As Boolean, ByRef MPls() As Double,
                                                      ByRef MPl() As Double, ByRef P3 As Project3D_Deep, Optional OverrideDriveSide As driveside = driveside.none) As Integer

            Dim FEMcheck As Integer
            Dim X As Double = SP.X

            ' The analysis uses the X where the pile meets the surface at this stage, not the
            ' pile's nominal X. The boring is picked there.
            Dim MyT As Point = SP.PileSurfaceIntersect(iST, DS, P3)
            X = MyT.X

            Dim MyB As Boring
            MyB = DS.BoringAtX(X, iST, P3.Soils, P3.Borings, P3, False)

            'FOR NON HELICALS, THE HELIX AXIAL EFFECTS DOES NOT APPLY. ONLY A VERY SHORT Lx is valid
            Dim N As Integer = SP.Index
            ' Non-helical piles take their section data from entry 0 of HelicalAnchors.
            If SP.isHelical = False Then N = 0

            ' Axial springs must be set before the PyPile is built for this stage.
            SetPileAxialPYspringsForOpenSees(iST, MyAxLoads, DS, SP, HA, RES, P3.HelicalAnchors, P3.NonHelicalSections, P3, OverrideDriveSide)

            Dim MyPY As New PyPile
            MyPY.inputGeneral(HA.LateralAssume, LatAnalysisType)
            MyPY.DepthPushOver = PushOverCustomDepth

            'add water table appropriately
            Dim WaterEL As Double
            WaterEL = Water_EL(iST, X, DS, 0, DS.Staging(0).S(iST))
            MyPY.addWaterTable(WaterEL, DS.Staging(0).Water.g, P3.GeneralInfo)

            Dim IFA As Integer
            For IFA = 1 To MyB.Nlayers
                Dim Eltop As Single = MyB.EL(IFA)
                Dim Elbot As Single
                If IFA = MyB.Nlayers Then
                    ' The last layer is given a bottom far below any pile tip, so every depth
                    ' under the boring has soil.
                    Elbot = -100000
                Else
                    Elbot = MyB.EL(IFA + 1)
                End If
                MyPY.addSoilLayer(P3.Soils(MyB.MyLayers(IFA).LayerIndx), Eltop, Elbot, P3.GeneralInfo)
            Next

            'APPLY THE GEORGIADIS CORRECTION FACTOR FOR CRITICAL DEPTH.
            'SINCE THIS IS TO AVOID 2 OR 3D FAILURE MODES, ONLY APPLY IT UP TO THE FIRST BORING LAYER

            If HA.LateralAssume.IgnoreGeorgiadisCorrect = False Then
                ' The correction is limited to the top of the first boring layer.
                MyPY.ImplementGeorgiadisCorrection(MyB.EL(1))
            End If

            'addEA exact properties
            MyPY.addPileProperties(P3.HelicalAnchors(N), SP, P3.NonHelicalSections, P3.GeneralInfo, P3)

            'add point loads
            MyPY.addPointLoads(MyAxLoads, iST)


            'apply trapezoidal loads
            MyPY.addTrapezoidLoads(MyLoadsTrap, iST)

            'Mesh the pile with the mesh points
            MyPY.ParseMesh(RES.StressPoints(iST), iST, RES.MyTipPlate, RES.MyPlates, P3.NonHelicalSections, P3.GeneralInfo)

            'call  PYRUN
            FEMcheck = MyPY.Run3DFEMSinglePileAnalysis(SP, P3.GeneralInfo, RES.StressPoints(iST), RES.LateralPY(iST).PY)


            'NOW CHECK THE CAPACITY OF THE COMPONENTS WITH THE MAXIMUM MOMENT, SHEAR AND STRESS
            ' WE NEED TO LOOK AT THE HELIX PLATE MOMENTS AS WELL, AND THE MOMENTS AT THE APPRORPIATE LOCATIONS
            'BESIDES THE INTERSTATION OF THIS SPECIFIC ANALYSIS TO THE SUPPORT
            'THEREFORE CALCULATE THIS FOR EACH SOLUTION


            'THIS IS MECHANICAL OR YIELD STATE STUFF

            'NOW WE NEED TO SEE WHICH ONE IS CRITICAL
            If OptRecalcCap = True Then
                ' This runs after the FEM solve so it reads the stress points just filled for this
                ' stage.
                CalculateStructuralCapacityWithCodesStressPoints(iST, SP, DS, P3.HelicalAnchors, RES.StressPoints(iST), HA, RES, MyAxLoads,
                                                           OptRecalculateNHcapacityEnvelopes, MPls, MPl, P3)


            End If

            ' This passes on the solver status without checking it.
            Return FEMcheck

        End Function

        'this subroutine runs the pilegroup PY analysis

        Public Function PerformPYAnalysisPilegroup(ByRef MyS As StageHolder, ByRef F As RT_WALL, ByRef iST As Integer, ByRef LatAnalysisType As Integer,
                                                     ByVal OptRecalcCap As Boolean, ByRef DS As DesignSection, ByRef SP As List(Of Helical_Pile),
                                                     ByRef HA As List(Of Helical_Analysis_Settings), ByRef RES() As HelicalPileResults,
                                                     ByRef MyAxLoads As List(Of LoadGroup), ByRef MyLoadsTrap As List(Of TrapLoadGroup),
                                                      ByRef Pred() As PYred, ByRef P3 As Project3D_Deep) As Integer

            'this subroutine can run the pilegroup pilegroup PY analysis
            'and also calculate the twist caused by lateral deflections




            Dim MyPy As New List(Of PyPile)


            'first, increase the PY capacity of all piles if these are track piles



            Dim N As Integer
            For N = 0 To F.Piles.Count - 1


                'Modify the PY factors if this is a track pile *AND IF APPROXIMATE PILE GROUP*
                AdjustPYfactorsForLatAnalysis(Pred(N).Pred, HA(N), iST, SP(N).GetLength)

                'FOR NON HELICALS, THE HELIX AXIAL EFFECTS DOES NOT APPLY. ONLY A VERY SHORT Lx is valid
                Dim X As Double = SP(N).X
                Dim MyT As Point = SP(N).PileSurfaceIntersect(iST, DS, P3)
                X = MyT.X

                Dim MyB As Boring
                MyB = DS.BoringAtX(X, iST, P3.Soils, P3.Borings, P3, False)

                Dim D As Integer = SP(N).Index
                If SP(N).isHelical = False Then D = 0

                ' Plate positions are generated only when missing, so positions already set are
                ' kept.
                If SP(N).isHelical = True And SP(N).MyPlates Is Nothing Then SP(N).GeneratePlatePositions(P3.HelicalAnchors)
                SetPileAxialPYspringsForOpenSees(iST, MyAxLoads(N), DS, SP(N), HA(N), RES(N), P3.HelicalAnchors, P3.NonHelicalSections, P3, 0)

                Dim PilePy As New PyPile
                With PilePy
                    .inputGeneral(HA(N).LateralAssume, LatAnalysisType)

                    'add water table appropriately
                    Dim WaterEL As Double
                    WaterEL = Water_EL(iST, X, DS, 0, DS.Staging(0).S(iST))
                    .addWaterTable(WaterEL, DS.Staging(0).Water.g, DS.ProjectInfo)

                    Dim IFA As Integer
                    For IFA = 1 To MyB.Nlayers
                        Dim Eltop As Single = MyB.EL(IFA)
                        Dim Elbot As Single
                        If IFA = MyB.Nlayers Then
                            Elbot = -100000
                        Else
                            Elbot = MyB.EL(IFA + 1)
                        End If
                        .addSoilLayer(P3.Soils(MyB.MyLayers(IFA).LayerIndx), Eltop, Elbot, DS.ProjectInfo)
                    Next


                    'APPLY THE GEORGIADIS CORRECTION FACTOR FOR CRITICAL DEPTH.
                    'SINCE THIS IS TO AVOID 2 OR 3D FAILURE MODES, ONLY APPLY IT UP TO THE FIRST BORING LAYER

                    If HA(N).LateralAssume.IgnoreGeorgiadisCorrect = False Then
                        .ImplementGeorgiadisCorrection(MyB.EL(1))
                    End If

                    'addEA exact properties
                    .addPileProperties(P3.HelicalAnchors(D), SP(N), P3.NonHelicalSections, P3.GeneralInfo, P3)

                    'add point loads
                    .addPointLoads(MyAxLoads(N), iST)

                    'apply trapezoidal loads
                    .addTrapezoidLoads(MyLoadsTrap(N), iST)

                End With

                MyPy.Add(PilePy)

            Next

            'having established where each pile is, convert each pile into an equivalent soil PY
            ' apply trapz. surcharges and calculate the results

            Dim MyPilegroup As New Pilegroup


            ' Piles are positioned by F.Piles order. SP, HA, RES, MyAxLoads, MyLoadsTrap and Pred
            ' must be indexed in the same order.
            Dim localX(F.Piles.Count - 1) As Single
            Dim localY(F.Piles.Count - 1) As Single
            For N = 0 To F.Piles.Count - 1
                localX(N) = F.Piles(N).localX
                localY(N) = F.Piles(N).localY
            Next

            Dim kk As Double
            'add the loads applied to the slab on the footing
            If DS.ProjectInfo.UnitSystem = 1 Then
                ' kk scales the concrete modulus to the units the pile group solver expects.
                ' Metric uses the inverse square of the length conversion; other systems use
                ' ConvE.
                kk = 1 / (DS.ProjectInfo.ConvDX ^ 2)
            Else
                kk = DS.ProjectInfo.ConvE
            End If


            'consider rotation as well

            Dim CenterX As Double
            CenterX = 0
            If CenterX > F.ReturnWallBase(0) / 2 Or CenterX < -F.ReturnWallBase(0) / 2 Then CenterX = 0


            Dim My As Double
            Dim qz As Double
            Dim MZ As Double
            Dim A As Double

            Dim Xg As Double
            Dim Pz As Double
            Dim Xgbot As Double = 0
            Dim Xgtop As Double = 0
            Dim ecc As Double
            Dim Wid As Double

            ' The net horizontal force, driving minus resisting, is signed by the drive side. Pz
            ' takes the base normal force with its sign reversed.
            My = (F.FXdr(iST) - F.FXres(iST)) * -MyS.S(iST).DR_Side
            qz = 0
            Pz = -F.MyResults.Nbase(iST)
            A = 0
            MZ = F.MyResults.Mnet(iST)

            'this moment is about the center of the wall
            'must take it about the center of the "pile group"
            F.SetBaseXlimits(Xgbot, Xgtop)

            Wid = Xgtop - Xgbot
            Xg = 0.5 * (Xgtop + Xgbot)


            ' ecc is the offset between global and local pile coordinates, taken from pile 0. For
            ' example, global X 12 and localX 2 give ecc 10, so a centre Xg of 11 becomes CenterX
            ' 1 in local coordinates.
            ecc = F.Piles(0).MyPile.X() - F.Piles(0).localX
            CenterX = Xg - ecc

            'MOMENT MUST BE TAKEN ABOUT THE ORIGIN
            MZ = F.MomentAboutBaseCenter(MyS.S(iST).DR_Side, F.MyResults.Mnet(iST), F.MyResults.Nbase(iST))


            Dim dMz As Double
            dMz = 0

            MyPilegroup.slab.xcenter = Xg
            MyPilegroup.slab.addSlabLoad(My, qz, Pz, A, MZ, dMz, CenterX, 0)


            MZ *= -MyS.S(iST).DR_Side

            MyPilegroup.DefineSlabandPiles(F.B, F.AbutmentWidth, F.Th, kk * P3.Concrete(F.ConcMatIndex).E, P3.Concrete(F.ConcMatIndex).v, MyPy, localX.ToList, localY.ToList)

            Dim FEMcheck As Integer = MyPilegroup.RunPilegroupPY_DeepFEM(SP, RES, iST, P3.GeneralInfo)

            Return FEMcheck
        End Function

        Public Function LateralAnalysisToBePerformed(ByRef MyAxLoads As LoadGroup) As Boolean
            'This examines if any loads are present for any stage. If not, then that stage is skipped
            ' 1. find the largest stage number with loads on the pile

            On Error GoTo OtherError
            ' Returns True if any stage has a nonzero lateral load in either direction. With no
            ' loads, or on any error, it returns the default False.
            For IFA As Integer = 0 To MyAxLoads.TotalLoadXmax.GetUpperBound(0)
                If MyAxLoads.TotalLoadXmin(IFA) <> 0 Or MyAxLoads.TotalLoadXmax(IFA) <> 0 Then
                    LateralAnalysisToBePerformed = True ' if true then set PyAnalysis to perform at this stage
                    Exit For
                End If
            Next

            Exit Function
OtherError:
        End Function

        Public Function LateralAnalysisToBePerformed(ByRef MyN As Integer, ByRef MyAxLoads As LoadGroup) As Boolean
            'This examines if any loads are present for any stage. If not, then that stage is skipped
            ' 1. find the largest stage number with loads on the pile

            On Error GoTo OtherError
            ' A stage number past the last entry reads the last stage.
            Dim NN As Integer = Math.Min(MyAxLoads.TotalLoadXmax.GetUpperBound(0), MyN)
            For IFA As Integer = 0 To MyAxLoads.TotalLoadXmax.GetUpperBound(0)
                If MyAxLoads.TotalLoadXmin(NN) <> 0 Or MyAxLoads.TotalLoadXmax(NN) <> 0 Then
                    LateralAnalysisToBePerformed = True ' if true then set PyAnalysis to perform at this stage
                    Exit For
                End If
            Next

            Exit Function
OtherError:
        End Function

        Public Function PushOverLateralAnalysisToBePerformed(ByRef HA As Helical_Analysis_Settings) As Boolean

            On Error GoTo OtherError
            ' This is True only for the one-dimensional API push-over type.
            If HA.LateralAssume.AnalysisType = PYAnalysisType.oneD_API_Push Then

                PushOverLateralAnalysisToBePerformed = True ' if true then set PyAnalysis to perform at this stage

            End If


            Exit Function
OtherError:
        End Function

    End Class


End Module
End Namespace
