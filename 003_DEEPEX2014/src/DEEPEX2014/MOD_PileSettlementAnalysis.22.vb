Imports DeepEx2014.MODprojectInfo
Imports DeepEx2014.MOD_PILE_DEEPFND
Imports DeepEx2014.MOD_Survey
Imports System.Runtime.InteropServices
Imports MathNet.Numerics.Distributions
Imports DeepEx2014.MOD_HelicalPileResults
Namespace DEEPEX2014

Partial Module MOD_PileSettlementAnalysis
    Partial Public Class PileAnalysisCalculator
        Public Sub SetPYshaftSpringsNH(ByRef MyN As Int32, ByRef H As Helical_Anchor, ByRef DS1 As DesignSection, ByRef nDIV As Int32, ByRef OptConvertUnits As Boolean, ByRef OptCreateReverse As Boolean, ByRef yDIRmult As Int32,
                        ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef HRES As HelicalPileResults, ByRef NonHelicalSections As List(Of Object))
            'if not NOT a helical section
            For k = 1 To HRES.StressPoints(MyN).AxialSpring.GetUpperBound(0)
                ' Spring k spans stress points k - 1 and k, so index 0 is never filled by this
                ' loop.
                SetPYshaftSpringNH(MyN, k - 1, k, H, DS1, nDIV, HRES.StressPoints(MyN).AxialSpring(k), OptCreateReverse, False, yDIRmult, HP, HA, HRES, NonHelicalSections)
            Next k


            'convert p-y results to appropriate units
            If OptConvertUnits = True Then
                ' Index 0 is included, so any spring already present at the top is converted along
                ' with the rest.
                For k = 0 To HRES.StressPoints(MyN).AxialSpring.GetUpperBound(0)
                    PYresponseModifyYunit(HRES.StressPoints(MyN).AxialSpring(k), DS1.ProjectInfo)
                Next k
            End If

            If HRES.StressPoints(MyN).AxialSpring.GetUpperBound(0) > 0 Then
                If HRES.StressPoints(MyN).AxialSpring(0).P Is Nothing Then
                    Dim gg = 0
                End If
            End If
        End Sub


        ''' <summary>
        ''' use this sub to optimize time it takes to set the springs in this way 
        ''' </summary>
        ''' <param name="MyN">index of the stress point</param>
        ''' <param name="H">reference to the helix in the helical pier</param>
        ''' <param name="DS1">geotechnical information on the pier</param>
        ''' <param name="nDIV">number of segments to divide the transition into between limiting resistance calculations</param>
        ''' <param name="OptConvertUnits">specify yes if you want the springs to be converted to the length units specified for the project</param>
        Public Sub SetPYshaftSprings(ByRef MyN As Int32, ByRef H As Helical_Anchor, ByRef DS1 As DesignSection, ByRef nDIV As Int32, ByRef OptConvertUnits As Boolean, ByRef OptCreateReverse As Boolean, ByRef yDIRmult As Int32,
                        ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef HRES As HelicalPileResults)


            'if first plate cylinder shear n < second plate - no need to increase reesistance after first plate
            Dim FirstPlateSmaller As Boolean
            ' The flag is only ever set to True. When the cylinder capacity is not smaller, every
            ' segment is built without the shear check.
            If HRES.FXcylinderMethod_ULT(MyN) < HRES.FXindividualPlate_ULT(MyN) Then FirstPlateSmaller = True

            If FirstPlateSmaller Then
                Dim nP = HP.MyPlates.GetUpperBound(0)
                Dim zup As Double
                Dim xup As Double
                ' Upper end of the pile: step back from HP.Z/HP.X along the axis by Lfree + Lfix,
                ' with the angle in degrees. For example, Angle = 90 and a length of 10 give zup =
                ' Z - 10 and xup ≈ X.
                zup = HP.Z - (HP.Lfree + HP.Lfix) * Math.Sin(HP.Angle * Math.PI / 180)
                xup = HP.X - (HP.Lfree + HP.Lfix) * Math.Cos(HP.Angle * Math.PI / 180)
                ' Distance from the upper end to the last plate in MyPlates. Shaft segments lying
                ' farther away than this do not get the applied shear check.
                Dim dTsquare As Double = Math.Sqrt((HP.MyPlates(nP).X - xup) ^ 2 + (HP.MyPlates(nP).Z - zup) ^ 2)

                'first determine if there is a raise
                Dim dT As Double
                Dim CheckAppliedShearForce As Boolean
                For k = 1 To HRES.StressPoints(MyN).AxialSpring.GetUpperBound(0)
                    ' Measured from the upper node k - 1 of segment k. A node at exactly the plate
                    ' distance keeps the check on.
                    dT = Math.Sqrt((HRES.StressPoints(MyN).X(k - 1) - xup) ^ 2 + (HRES.StressPoints(MyN).Z(k - 1) - zup) ^ 2)
                    'Compute distance from Square plate
                    CheckAppliedShearForce = True
                    If dT > dTsquare Then CheckAppliedShearForce = False
                    SetPYshaftSpring(MyN, k - 1, k, H, DS1, nDIV, HRES.StressPoints(MyN).AxialSpring(k), OptCreateReverse, CheckAppliedShearForce, yDIRmult, HP, HA, HRES)

                Next k

            Else

                For k = 1 To HRES.StressPoints(MyN).AxialSpring.GetUpperBound(0)
                    SetPYshaftSpring(MyN, k - 1, k, H, DS1, nDIV, HRES.StressPoints(MyN).AxialSpring(k), OptCreateReverse, False, yDIRmult, HP, HA, HRES)
                Next k

            End If

            'add zero spring at top of HP
            CopyPYresponse(HRES.StressPoints(MyN).AxialSpring(1), HRES.StressPoints(MyN).AxialSpring(0))
            ' Spring 0 is copied from spring 1, so this has to run after the loop that fills
            ' spring 1. Its second load is cut to one thousandth, unless it already rounds to 0 at
            ' three decimals. This leaves a near-null spring at the top that still has some
            ' stiffness.
            If Math.Round(Math.Abs(HRES.StressPoints(MyN).AxialSpring(0).P(1)), 3) <> 0 Then
                HRES.StressPoints(MyN).AxialSpring(0).P(1) *= 0.001 'multiply this null spring by small number to avoid solver issues
            End If

            'convert p-y results to appropriate units
            If OptConvertUnits = True Then
                For k = 0 To HRES.StressPoints(MyN).AxialSpring.GetUpperBound(0)
                    PYresponseModifyYunit(HRES.StressPoints(MyN).AxialSpring(k), DS1.ProjectInfo)
                Next k
            End If

        End Sub

        ''' <summary>
        ''' use this sub to optimize time it takes to set the springs in this way 
        ''' </summary>
        ''' <param name="MyN">index of the stress point</param>
        ''' <param name="H">reference to the helix in the helical pier</param>
        ''' <param name="DS1">geotechnical information on the pier</param>
        ''' <param name="nDIV">number of segments to divide the transition into between limiting resistance calculations</param>
        ''' <param name="OptConvertUnits">specify yes if you want the springs to be converted to the length units specified for the project</param>
        Public Sub SetPYshaftSpringsTension(ByRef MyN As Int32, ByRef H As Helical_Anchor, ByRef DS1 As DesignSection, ByRef nDIV As Int32, ByRef OptConvertUnits As Boolean,
                        ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef HRES As HelicalPileResults)
            Dim FirstPlateSmaller As Boolean
            ' Uplift shaft springs are always built in the negative direction and never with a
            ' reverse branch.
            Dim yDIRmult As Double = -1
            'if first plate cylinder shear n < second plate - no need to increase reesistance after first plate
            If HRES.FXcylinderMethod_Tension_ULT(MyN) < HRES.FXindividualPlateTension_ULT(MyN) Then FirstPlateSmaller = True

            If FirstPlateSmaller Then
                Dim nP = HP.MyPlates.GetUpperBound(0)
                Dim zup As Double
                Dim xup As Double
                zup = HP.Z - (HP.Lfree + HP.Lfix) * Math.Sin(HP.Angle * Math.PI / 180)
                xup = HP.X - (HP.Lfree + HP.Lfix) * Math.Cos(HP.Angle * Math.PI / 180)
                Dim dTsquare As Double = Math.Sqrt((HP.MyPlates(nP).X - xup) ^ 2 + (HP.MyPlates(nP).Z - zup) ^ 2)

                'first determine if there is a raise
                Dim dT As Double
                Dim CheckAppliedShearForce As Boolean
                For k = 1 To HRES.StressPoints(MyN).AxialSpringTension.GetUpperBound(0)
                    dT = Math.Sqrt((HRES.StressPoints(MyN).X(k - 1) - xup) ^ 2 + (HRES.StressPoints(MyN).Z(k - 1) - zup) ^ 2)
                    'Compute distance from Square plate
                    CheckAppliedShearForce = True
                    If dT > dTsquare Then CheckAppliedShearForce = False
                    ' Same distance test as in compression, but applied to the uplift spring
                    ' array.
                    SetPYshaftSpring(MyN, k - 1, k, H, DS1, nDIV, HRES.StressPoints(MyN).AxialSpringTension(k), False, CheckAppliedShearForce, yDIRmult, HP, HA, HRES)

                Next k

            Else

                For k = 1 To HRES.StressPoints(MyN).AxialSpringTension.GetUpperBound(0)
                    SetPYshaftSpring(MyN, k - 1, k, H, DS1, nDIV, HRES.StressPoints(MyN).AxialSpringTension(k), False, False, yDIRmult, HP, HA, HRES)
                Next k

            End If

            'add zero spring at top of HP
            CopyPYresponse(HRES.StressPoints(MyN).AxialSpringTension(1), HRES.StressPoints(MyN).AxialSpringTension(0))
            If Math.Round(Math.Abs(HRES.StressPoints(MyN).AxialSpringTension(0).P(1)), 3) <> 0 Then
                HRES.StressPoints(MyN).AxialSpringTension(0).P(1) *= 0.001 'multiply this null spring by small number to avoid solver issues
            End If

            'convert p-y results to appropriate units
            If OptConvertUnits = True Then
                For k = 0 To HRES.StressPoints(MyN).AxialSpringTension.GetUpperBound(0)
                    PYresponseModifyYunit(HRES.StressPoints(MyN).AxialSpringTension(k), DS1.ProjectInfo)
                Next k
            End If

        End Sub

        Public Sub SetPYshaftSpringsTensionNH(ByRef MyN As Int32, ByRef H As Helical_Anchor, ByRef DS1 As DesignSection, ByRef nDIV As Int32, ByRef OptConvertUnits As Boolean,
                ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef HRES As HelicalPileResults, ByRef NonHelicalSections As List(Of Object))

            Dim yDIRmult As Double = -1

            'non helical pier
            For k = 1 To HRES.StressPoints(MyN).AxialSpringTension.GetUpperBound(0)
                SetPYshaftSpringNH(MyN, k - 1, k, H, DS1, nDIV, HRES.StressPoints(MyN).AxialSpringTension(k), False, False, yDIRmult, HP, HA, HRES, NonHelicalSections)
            Next k
            'convert p-y results to appropriate units
            If OptConvertUnits = True Then
                For k = 0 To HRES.StressPoints(MyN).AxialSpringTension.GetUpperBound(0)
                    PYresponseModifyYunit(HRES.StressPoints(MyN).AxialSpringTension(k), DS1.ProjectInfo)
                Next k
            End If

        End Sub

        ''' <summary>
        ''' Scales only the displacements by ConvDX and leaves P as it is. This is not idempotent:
        ''' each curve must pass through here exactly once, after it has been built. A curve with no
        ''' y array is skipped.
        ''' </summary>
        Public Sub PYresponseModifyYunit(ByRef PY As PYresponse, ByRef MyI As ProjectInformation)
            If Not PY.y Is Nothing Then
                For k = 0 To PY.y.GetUpperBound(0)
                    PY.y(k) *= MyI.ConvDX
                Next k
            End If
        End Sub

        ''' <summary>
        ''' Refits the displacements of a curve whose P values are already filled. Every point but
        ''' the last gets a settlement from its own load. The last point is forced to MyPult at a
        ''' plastic displacement. P needs at least two entries, or y(n - 1) is out of range, and y
        ''' must be at least as long as P.
        ''' </summary>
        Private Sub SetPYresponse_ShaftFriction(ByRef PY As PYresponse, ByRef G As Double, ByRef PER As Double, ByRef DS As Double, ByRef mPlastic As Double,
                    ByRef MyPult As Double, ByRef Ls As Double, ByRef MyI As ProjectInformation, ByRef Dplate As Double, ByRef MyEXP As Double, ByRef ratJ As Double, ByRef SpringType As Int32)
            Dim n = PY.P.GetUpperBound(0)
            For k = 0 To n - 1
                PY.y(k) = VerticalSoilSpringSettlement(PER, PY.P(k), DS, MyPult, G, Ls, MyI, ratJ, MyEXP, SpringType)
            Next k
            ' The plastic displacement is the larger of the last elastic displacement times
            ' mPlastic and a quarter of Dplate. For example, y(n-1) = 0.2, mPlastic = 3 and Dplate
            ' = 1 give max(0.6, 0.25) = 0.6.
            PY.y(n) = Math.Max(PY.y(n - 1) * mPlastic, Dplate * 0.25)
            PY.P(n) = MyPult
        End Sub
        Private Sub SetPYresponse_ShaftFriction(ByRef PY As PYresponse, ByRef G As Double, ByRef PER As Double, ByRef DS As Double, ByRef mPlastic As Double,
                ByRef MyPult As Double, ByRef Ls As Double, ByRef MyI As ProjectInformation, ByRef Dplate As Double, ByRef MyEXP As Double, ByRef ratJ As Double, ByRef SpringType As Int32,
                ByRef UseSoftening As Boolean, ByRef SL As Soil, ByRef DpileDX As Double)

            SetPYresponse_ShaftFriction(PY, G, PER, DS, mPlastic, MyPult, Ls, MyI, Dplate, MyEXP, ratJ, SpringType)

            ' The soil inputs are percentages and are divided by 100 here, so a
            ' RatioResidualReduce of 20 is passed as 0.2. Softening is applied only after the base
            ' curve has been built.
            If UseSoftening = True Then AdjustPYresponseSoftening(PY, MyPult, SL.RatioResidualReduce / 100, SL.ePeak / 100, SL.eResidual / 100, DpileDX, 10)

        End Sub
        ''' <summary>
        ''' Two-point spring. ReDim leaves point 0 at (0, 0). Point 1 has a tiny but nonzero load,
        ''' so the stiffness is never exactly zero. For example, PER = 2 gives y(1) = 1.
        ''' </summary>
        Public Sub SetPYresponzeZeroSpring(ByRef PY As PYresponse, ByRef PER As Double)
            ReDim PY.P(1)
            ReDim PY.y(1)
            PY.y(1) = PER / 2
            PY.P(1) = 1 * 10 ^ -12

        End Sub


        Public Sub SetPileAxialPYspringsForOpenSees(ByRef iST As Int32, ByRef MyLD As LoadGroup, ByRef DS1 As DesignSection, ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef HRES As HelicalPileResults,
                         ByRef HelicalAnchors() As Helical_Anchor, ByRef NonHelicalSections As List(Of Object), ByRef p3 As MOD_3D_Project.Project3D_Deep,
                         Optional ByRef OverrideDriveSide As Int32 = 0)

            ' OptCheckMax is never assigned here, so the plate calls always receive False.
            Dim mPlastic As Double = 3, OptCheckMax As Boolean
            Dim yDIRmult As Int32 = 1
            Dim OptCreateReverse As Boolean = False

            Dim FlipY As Boolean = False
            Dim Driveside As Int32 = 1
            If MyLD.TotalLoadZtension(iST) < 0 Then
                FlipY = True
                Driveside = -1
                yDIRmult = -1
            End If

            Dim OptConvertMp As Boolean = True

            'Passes pile shaft points to results for reporting purposes
            PassSectionTypeToStressPoints(HRES.StressPoints(iST), iST, HelicalAnchors(HP.Index), HP)

            Dim OverrideSide As Boolean = False
            'need to do it backwards if driving the pile the other way
            If MyLD.TotalLoadXmax(iST) < 0 Then OverrideSide = True

            ' For an Int32, Nothing is 0, so 0 means no override. Any nonzero value replaces the
            ' side chosen from TotalLoadXmax, and only its sign matters.
            If OverrideDriveSide <> Nothing Then
                If OverrideDriveSide < 0 Then
                    OverrideSide = True
                Else
                    OverrideSide = False
                End If
            End If
            'set x and z values for spring calculation 
            SetStressPointSurfaceAngles(HRES.StressPoints(iST), iST, DS1, OverrideSide, HP, p3)

            ' Number of segments between limiting resistance calculations for every shaft spring.
            Dim nDIV As Int32 = 10

            ' Order matters: shaft compression, shaft uplift, tip, then plates. The plate results
            ' are combined last.
            If HP.isHelical = True Then

                'shaft springs
                SetPYshaftSprings(iST, HelicalAnchors(HP.Index), DS1, nDIV, True, OptCreateReverse, 1,
                                HP, HA, HRES)

                'shaft spring in uplift - like reverse compression responses
                SetPYshaftSpringsTension(iST, HelicalAnchors(HP.Index), DS1, nDIV, True,
                                            HP, HA, HRES)

                'tip plate
                SetPlatePYresponses(iST, HA, True, mPlastic, OptCheckMax, 1, OptConvertMp,
                                        HP, HRES, DS1.ProjectInfo)

                'uplift plates
                SetPlatePYresponsesTension(iST, HA, True, mPlastic, OptCheckMax, False, 0,
                                                    HP, HRES, DS1.ProjectInfo)

                'add uplift results to plates
                For k = 0 To HRES.MyPlates.GetUpperBound(0)

                    ' Compression plate springs were written to HP.MyPlates and uplift ones to
                    ' HRES.MyPlates, so this copy must follow both plate calls. Both arrays need
                    ' the same upper bound.
                    HRES.MyPlates(k).Copy(HP.MyPlates(k))
                Next k
            Else

                'non helical pier
                'shaft springs
                SetPYshaftSpringsNH(iST, HelicalAnchors(HP.Index), DS1, nDIV, True, OptCreateReverse, 1,
                                HP, HA, HRES, NonHelicalSections)

                'shaft spring in uplift - like reverse compression responses
                SetPYshaftSpringsTensionNH(iST, HelicalAnchors(HP.Index), DS1, nDIV, True,
                                            HP, HA, HRES, NonHelicalSections)

                'tip plate
                SetPlatePYresponsesNH(iST, HA, True, mPlastic, OptCheckMax, 1, OptConvertMp,
                                        HRES, DS1.ProjectInfo)

                SetPlatePYresponsesTensionNH(iST, HA, True, mPlastic, OptCheckMax,
                                        HRES, DS1.ProjectInfo)

            End If

        End Sub

        ''' <summary>
        ''' sets the plate springs for helical piers in the compression direction
        ''' </summary>
        ''' <param name="MyN">the index of the stresspoint being analyzed</param>
        ''' <param name="HRES">the Helical Pile Results class</param>
        ''' <param name="MyI">the project information (used to determine units)</param>
        Public Sub SetPlatePYresponsesNH(ByRef MyN As Int32, ByRef HS As Helical_Analysis_Settings, ByRef OptConvertUnits As Boolean,
                    ByRef mPlastic As Double, ByRef OptCheckMax As Boolean, ByRef OptSpringResponseType As Int32, ByRef OptConsiderOCR As Boolean,
                    ByRef HRES As HelicalPileResults, ByRef MyI As ProjectInformation)

            '    '2015 Micropile design manual
            '    '3.4.1.2 of 2005 Micropile design and construction guidelines - FHwaNHI-05-039

            '    'Mult comp
            '    'returns compression ultimate for the plate
            SetPlatePYresponse(MyN, HRES.MyTipPlate.MyPY(MyN), HRES.MyTipPlate, HS, 1, 1, 1, 0, mPlastic, OptCheckMax, OptSpringResponseType, OptConsiderOCR)

            ' The non-helical case has only the tip plate. There are no intermediate plates to
            ' build or convert.
            If OptConvertUnits = True Then
                PYresponseModifyYunit(HRES.MyTipPlate.MyPY(MyN), MyI)
            End If

        End Sub
        Public Sub SetPlatePYresponses(ByRef MyN As Int32, ByRef HS As Helical_Analysis_Settings, ByRef OptConvertUnits As Boolean, ByRef mPlastic As Double, ByRef OptCheckMax As Boolean, ByRef OptSpringResponseType As Int32,
                   ByRef OptConsiderOCRB As Boolean, ByRef HP As Helical_Pile, ByRef HRES As HelicalPileResults, ByRef MyI As ProjectInformation)
            '2015 Micropile design manual
            '3.4.1.2 of 2005 Micropile design and construction guidelines - FHwaNHI-05-039
            'tip values first
            SetPlatePYresponse(MyN, HRES.MyTipPlate.MyPY(MyN), HRES.MyTipPlate, HS, 1, 1, 1, 0, mPlastic, OptCheckMax, OptSpringResponseType, OptConsiderOCRB)


            'Operate loading plate
            Dim InstallDisturbSpringComp As Double, InstallDisturbSpringTens As Double, GeogridSpringComp As Double, GeogridSpringTens As Double
            Dim OptConsiderOCR As Boolean = False

            For k = 0 To HP.MyPlates.GetUpperBound(0)
                ' The factors are reset for every plate, so a plate does not inherit the
                ' disturbance or active values of the previous one.
                InstallDisturbSpringComp = 1
                InstallDisturbSpringTens = 1
                GeogridSpringComp = 1
                GeogridSpringTens = 1
                'check for under pier influence 
                If HS.ConsiderDisturbanceEffects = True Then
                    InstallDisturbSpringComp = MOD_Helical.PlateInstallationDisturb.Return_Installation_Distrurbance(k)
                    InstallDisturbSpringTens = MOD_Helical.PlateInstallationDisturb.Return_Installation_Distrurbance_Tension(k)
                End If

                ' May overwrite the two active factors for this plate. These are passed ByRef.
                SetActiveFactorsForPYplateResponse(MyN, k, GeogridSpringComp, GeogridSpringTens, HP, HRES)

                ' The overconsolidation effect is applied only to the first plate in MyPlates. All
                ' deeper plates ignore it.
                If k = 0 Then OptConsiderOCR = OptConsiderOCRB Else OptConsiderOCR = False

                SetPlatePYresponse(MyN, HP.MyPlates(k).MyPY(MyN), HP.MyPlates(k), HS, InstallDisturbSpringComp, InstallDisturbSpringTens, GeogridSpringComp, GeogridSpringTens,
                               mPlastic, OptCheckMax, OptSpringResponseType, OptConsiderOCR)

            Next k
            'convert p-y results to appropriate units
            If OptConvertUnits = True Then
                'convert p-y results to appropriate units
                PYresponseModifyYunit(HRES.MyTipPlate.MyPY(MyN), MyI)
                For k = 0 To HP.MyPlates.GetUpperBound(0)
                    PYresponseModifyYunit(HP.MyPlates(k).MyPY(MyN), MyI)
                Next k
            End If


        End Sub

        Public Sub SetPlatePYresponsesTensionNH(ByRef MyN As Int32, ByRef HS As Helical_Analysis_Settings, ByRef OptConvertUnits As Boolean,
                    ByRef mPlastic As Double, ByRef OptCheckMax As Boolean,
                   ByRef HRES As HelicalPileResults, ByRef MyI As ProjectInformation)

            ' -1 makes SetPlatePYresponse build the uplift branch only.
            Dim OptSpringResponseType As Int32 = -1
            SetPlatePYresponse(MyN, HRES.MyTipPlate.MyPYtension(MyN), HRES.MyTipPlate, HS, 1, 1, 1, 0, mPlastic, OptCheckMax, OptSpringResponseType, False)

            'convert p-y results to appropriate units
            If OptConvertUnits = True Then
                PYresponseModifyYunit(HRES.MyTipPlate.MyPYtension(MyN), MyI)
            End If

        End Sub
        Public Sub SetPlatePYresponsesTension(ByRef MyN As Int32, ByRef HS As Helical_Analysis_Settings, ByRef OptConvertUnits As Boolean,
                    ByRef mPlastic As Double, ByRef OptCheckMax As Boolean, ByRef OptConsiderOCR As Boolean, ByRef PPastMaxNet As Double,
                    ByRef HP As Helical_Pile, ByRef HRES As HelicalPileResults, ByRef MyI As ProjectInformation)
            '2015 Micropile design manual
            '3.4.1.2 of 2005 Micropile design and construction guidelines - FHwaNHI-05-039
            'tip values first
            Dim OptSpringResponseType As Int32 = -1
            ' The tip passes 0 as the tension active factor. Its uplift curve keeps its
            ' displacements, but every P is scaled to zero.
            SetPlatePYresponse(MyN, HRES.MyTipPlate.MyPYtension(MyN), HRES.MyTipPlate, HS, 1, 1, 1, 0, mPlastic, OptCheckMax, OptSpringResponseType, False)
            Dim InstallDisturbSpringComp As Double, InstallDisturbSpringTens As Double, GeogridSpringComp As Double, GeogridSpringTens As Double
            For k = 0 To HP.MyPlates.GetUpperBound(0)
                InstallDisturbSpringComp = 1
                InstallDisturbSpringTens = 1
                GeogridSpringComp = 1
                GeogridSpringTens = 1
                'check for under pier influence 
                If HS.ConsiderDisturbanceEffects = True Then
                    InstallDisturbSpringComp = MOD_Helical.PlateInstallationDisturb.Return_Installation_Distrurbance(k)
                    InstallDisturbSpringTens = MOD_Helical.PlateInstallationDisturb.Return_Installation_Distrurbance_Tension(k)
                End If

                SetActiveFactorsForPYplateResponse(MyN, k, GeogridSpringComp, GeogridSpringTens, HP, HRES)
                SetPlatePYresponse(MyN, HRES.MyPlates(k).MyPYtension(MyN), HRES.MyPlates(k), HS, InstallDisturbSpringComp,
                                   InstallDisturbSpringTens, GeogridSpringComp, GeogridSpringTens, mPlastic, OptCheckMax, OptSpringResponseType, False)

            Next k
            'convert p-y results to appropriate units
            If OptConvertUnits = True Then
                'convert p-y results to appropriate units
                PYresponseModifyYunit(HRES.MyTipPlate.MyPYtension(MyN), MyI)
                For k = 0 To HP.MyPlates.GetUpperBound(0)
                    PYresponseModifyYunit(HRES.MyPlates(k).MyPYtension(MyN), MyI)
                Next k
            End If
        End Sub

        Public Sub SetPlatePYresponse(ByRef MyN As Int32, ByRef PY As PYresponse, ByRef MyPR As HelicPlateResults,
                                  ByRef HS As Helical_Analysis_Settings, ByRef MinstCOMP As Double, ByRef MinstTENS As Double,
                                  ByRef MactCOMP As Double,
                                  ByRef MactTENS As Double,
                                  ByRef mPlastic As Double, ByRef OptCheckMaxPlateD4 As Boolean,
                                  ByRef OptType As Int32, ByRef OptConsiderOCR As Boolean)

            Dim PYcomp As PYresponse, PYten As PYresponse

            'compressinon resistance
            Dim pEXT As Int32 = 10
            ' Stays 0 unless OCR is considered, so the unconsolidated case passes no past
            ' pressure.
            Dim PPast As Double

            ' The sign of OptType selects the branches. Positive builds compression only, negative
            ' builds tension only, and 0 builds both and merges them.
            If OptType >= 0 Then
                'if considering the PPast values, factor in dist from ground surface to reduc 
                If OptConsiderOCR = True Then
                    PPast = MyPR.ReturnNetPastPressure(MyN)
                End If

                'operation here is for each plate - the spring location will be different (see technical report)
                'compute the factor of safety to modify the ultimate pressure load - need to do pier specific
                PassPtoPYresponse(PYcomp, MyPR.CAPGEOULT(MyN), pEXT, 0.99, OptConsiderOCR, PPast)

                SetPYresponse_Plate(MyN, PYcomp, MyPR, MyPR.CAPGEOULT(MyN), 0, MinstCOMP, HS, mPlastic, OptCheckMaxPlateD4, OptConsiderOCR, PPast)

                ' The active factor scales loads only, after the curve shape is set, so
                ' displacements are unaffected.
                MultiplyPY(PYcomp, MactCOMP)
            End If
            'tension resistance
            If OptType <= 0 Then
                'operation here is for each plate - the spring location will be different (see technical report)
                'compute the factor of safety to modify the ultimate pressure load - need to do pier specific
                PassPtoPYresponse(PYten, MyPR.CAPGEOULT_TENS(MyN), pEXT, 0.99, False, 0)
                SetPYresponse_Plate(MyN, PYten, MyPR, MyPR.CAPGEOULT_TENS(MyN), 0, MinstTENS, HS, mPlastic, OptCheckMaxPlateD4, False, 0)

                MultiplyPY(PYten, MactTENS)
            End If

            'combine plates multiplying by actives
            CombineTensionCompressionSprings(PYcomp, PYten, PY, OptType)

        End Sub

        ''' <summary>
        ''' Merges the uplift and compression curves into PY. When OptType is 0, the uplift points
        ''' come first, negated and in reverse order, then the compression points. Uplift point 0 is
        ''' dropped, so the merged curve has one centre point, which is compression point 0. For
        ''' example, 3 + 3 upper bounds give 7 entries: -ten(3), -ten(2), -ten(1), comp(0..3).
        ''' </summary>
        Public Sub CombineTensionCompressionSprings(ByRef PYcomp As PYresponse, ByRef PYten As PYresponse, ByRef PY As PYresponse, ByRef OptType As Int32)
            Dim pP_C As Int32, pp_t As Int32
            If Not PYcomp.P Is Nothing Then pP_C = PYcomp.P.GetUpperBound(0)
            If Not PYten.P Is Nothing Then pp_t = PYten.P.GetUpperBound(0)
            Dim nPTnet = pP_C + pp_t
            Dim SpringCount As Int32 = -1

            ' Both curves must exist here. A Nothing curve leaves its bound at 0, and the loop
            ' below would still read its P(0).
            If OptType = 0 Then
                'tension + compresn
                'use same settlements for uplift and compressive
                ReDim PY.P(nPTnet), PY.y(nPTnet)

                For k = pp_t To 1 Step -1
                    SpringCount += 1
                    PY.P(SpringCount) = -PYten.P(k)
                    PY.y(SpringCount) = -PYten.y(k)
                Next k

                For k = 0 To pP_C
                    SpringCount += 1
                    PY.P(SpringCount) = PYcomp.P(k)
                    PY.y(SpringCount) = PYcomp.y(k)
                Next k

            End If

            ' When OptType is below zero, only the uplift curve is used, and its signs are flipped
            ' so uplift reads as negative load and displacement.
            If OptType < 0 Then
                Array_Copy(PYten.y, PY.y, -1)
                Array_Copy(PYten.P, PY.P, -1)
                For k = 0 To pp_t
                    PY.y(k) *= -1
                    PY.P(k) *= -1
                Next k
            End If
            If OptType > 0 Then
                Array_Copy(PYcomp.y, PY.y, -1)
                Array_Copy(PYcomp.P, PY.P, -1)
            End If


        End Sub
        ''' <summary>
        ''' Scales loads only. A curve with no P array is left untouched.
        ''' </summary>
        Public Sub MultiplyPY(ByRef PY As PYresponse, ByRef m As Double)
            If Not PY.P Is Nothing Then
                For k = 0 To PY.P.GetUpperBound(0)
                    PY.P(k) *= m
                Next k
            End If

        End Sub
        ''' <summary>
        ''' Scales loads by m and displacements by yM. The y array must be at least as long as P.
        ''' </summary>
        Public Sub MultiplyPY(ByRef PY As PYresponse, ByRef m As Double, ByRef yM As Double)
            If Not PY.P Is Nothing Then
                For k = 0 To PY.P.GetUpperBound(0)
                    PY.P(k) *= m
                    PY.y(k) *= yM
                Next k
            End If

        End Sub


    End Class

End Module
End Namespace
