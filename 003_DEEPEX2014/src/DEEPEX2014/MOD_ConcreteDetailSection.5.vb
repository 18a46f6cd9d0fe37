' Builds the axial force–moment interaction envelope of a concrete section bent about a given
' angle. It steps through limiting strain pairs and stores each resulting point in the class
' arrays Nenv, Menv, eC, eT, sNA, NAexists and PHI. GenerateEnvelope picks the limiting concrete
' and tension strains from the material and design code, then hands off to IterateStrains or to
' the steel-section or GFRP variants. IterateStrains prepares slice geometry and any prestress,
' then walks four strain sweeps, calling LocateNeutralAxis for each, and starts and ends at the
' compression cap Pmax. IterateStrainsOnePoint evaluates a single strain pair after the same
' geometry preparation.
Option Strict Off
Imports DeepEx
Imports DevExpress.XtraReports.Configuration
Imports DeepEx.My.Resources
Imports DeepEx.DEFORMATIONGRAPH
Imports CrossSectionManager
Imports CrossSectionManager.XMLreader
Imports CrossSectionManager.Feature
Imports TriangleNet.Geometry

Namespace DEEPEX2014
Partial Module MOD_ConcreteDetailSection
Partial Public Class ConcreteDetailedSection

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub GenerateEnvelope(ByRef RebarSteel() As StructuralMaterial, ByRef Concrete() As StructuralMaterial,
                                ByRef CS As ConcreteSection, ByRef CC As ConcreteCode, ByRef PHI_GFRP As Double, ByRef MyI As ProjectInformation, Optional IgnoreConc As Boolean = False, Optional UseUserAngle As Boolean = False, Optional UserAngle As Double = 0.0)

        ' The rebar ultimate strain is read first but then replaced by the code's tension limit
        ' divided by 1000, so an eTension of 10 gives eSmax 0.01. A zero limit falls back to
        ' 0.0675.
        Dim eSmax As Double = RebarSteel(RebarMatIndex).eru

        eSmax = CC.eTension / 1000

        If eSmax = 0 Then eSmax = 0.0675
        Dim UseTriangular As Boolean = False


        ' Concrete crushing strain is the material value, or 0.003 when unset. It is then forced
        ' to 0.003 for ACI and 0.0035 for EC2 whatever the material says; the EC2 check runs last,
        ' so it wins if both flags are set.
        Dim eCmax As Double = Concrete(ConcMatIndex).eru


        If eCmax = 0 Then eCmax = 0.003

        If CC.IsACI Then eCmax = 0.003
        If CC.IsEC2 Then eCmax = 0.0035

        ' For code index 32, eCmax is passed to RCsolver.NTC2018_Set_EcuEc3 together with the
        ' concrete strength before it is used below.
        If CC.Index = 32 Then
            RCsolver.NTC2018_Set_EcuEc3(Concrete(CS.ConcMatIndex).Fc, MyI,
                               eCmax, 0, 0)
        End If

        ' The bending angle comes from the section's Incline unless the caller supplies its own.
        Dim ang As Double = Me.Incline
        If UseUserAngle Then ang = UserAngle


        If CS.HasSteelBeams Then


            ' A new material object receives a copy of the concrete, so lowering Fc and fckcube to
            ' 0.001 for IgnoreConc changes only this object and not the Concrete array entry.
            Dim MyCC = New StructuralMaterial
            Copy_Material(Concrete(Me.ConcMatIndex), MyCC)

            If IgnoreConc = True Then
                MyCC.Fc = 0.001
                MyCC.fckcube = 0.001
            End If

            ' The compression limit is passed as a negative strain and the tension limit as a
            ' positive one.
            IterateStrainsWithSteelSections(ang, -eCmax, eSmax, MyCC, RebarSteel(Me.RebarMatIndex), CC, UseTriangular, CS, MyCC, RebarSteel, MyI)
        Else
            ' Without steel beams, GFRP sections go to the GFRP routine, which takes PHI_GFRP and
            ' no steel tension strain; all other sections use IterateStrains.
            If CS.UseGFRP = False Then
                IterateStrains(ang, -eCmax, eSmax, Concrete(Me.ConcMatIndex), RebarSteel(Me.RebarMatIndex), CC, UseTriangular, CS, Concrete, RebarSteel, MyI)
            Else
                IterateStrainsGFRP(ang, -eCmax, Concrete(Me.ConcMatIndex), GFRP_Materials(CS.GFRPmatIndex), CC, UseTriangular, CS, PHI_GFRP, RebarSteel, MyI)
            End If
        End If

    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub GenerateEnvelope(ByRef RC As StructuralMaterial,
                                ByRef RS As StructuralMaterial, ByRef ang As Double, ByRef CD As ConcreteCode, ByRef isSpiral As Boolean, ByRef CS As ConcreteSection, ByRef Concrete() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial, ByRef MyI As ProjectInformation)


        ' Uses the materials' own ultimate strains with no code overrides, compression negated,
        ' and passes isSpiral in the slot the other overload fills with UseTriangular.
        IterateStrains(ang, -RC.eru, RS.eru, RC, RS, CD, isSpiral, CS, Concrete, RebarSteel, MyI)

    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Sub IterateStrains(ByRef ang As Double, ByRef eCmax As Double, ByRef eSmax As Double, ByRef RC As StructuralMaterial, ByRef RM As StructuralMaterial, ByRef CD As ConcreteCode, ByRef IsSpiral As Boolean, ByRef CS As ConcreteSection, ByRef Concrete() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial, ByRef MyI As ProjectInformation)
        Dim IsPrestressed As Boolean

        ' Prestress types 1 and 2 mark the section as prestressed. Type 0 discards the tendon
        ' array MyRBprestress.
        If CS.PRS.PrestressType = 0 Then
            MyRBprestress = Nothing
        End If
        If CS.PRS.PrestressType = 1 Then IsPrestressed = True
        If CS.PRS.PrestressType = 2 Then IsPrestressed = True

        Dim p_eCtop As New sNodeCl
        Dim p_eCbot As New sNodeCl
        Dim p_eSmin As New sNodeCl
        Dim p_eSmax As New sNodeCl
        Dim p_topIsExtreme As Boolean
        Dim p_botIsExtreme As Boolean
        Dim NAX As New sNodeCl

        ' Geometry is prepared in this order: clear results, compute slice centroids and areas,
        ' set moment arms for the angle, then find the extreme concrete and steel points for that
        ' same angle.
        Call ResetAllSliceResults()
        Call CalculateSliceCentroidsAreas()
        Call PlaceMomentArmsToSlicesAndRebars(Me.PL, ang)

        Call LocateExtremeFibers(ang, PL, p_eCtop, p_eCbot, p_eSmin, p_eSmax, p_topIsExtreme, p_botIsExtreme)

        ' With fiber reinforcement, when a side is flagged as not extreme, the steel point on that
        ' side is replaced by a copy of the concrete fiber there.
        If CS.UseFiberReinforcement Then
            If p_topIsExtreme = False Then p_eSmin = p_eCtop.clone
            If p_botIsExtreme = False Then p_eSmax = p_eCbot.clone
        End If

        If IsPrestressed Then
            ' Effective prestress Pe per tendon is either the jack percentage of Pu_strand or a
            ' fixed fraction by material type: 0.75, 0.65 or 0.7 for types 0, 1 and 2. Any other
            ' type leaves Pe unchanged. For example, jackPercentage 70 with Pu_strand 260 gives Pe
            ' 182.
            If CS.PRS.jackAtStressLimit Then
                For I As Integer = 0 To MyRBprestress.GetUpperBound(0)
                    MyRBprestress(I).Pe = CS.PRS.jackPercentage * MyRBprestress(I).Pu_strand / 100
                Next
            Else
                For I As Integer = 0 To MyRBprestress.GetUpperBound(0)
                    If CS.PRS.PrestressMatType = 0 Then
                        MyRBprestress(I).Pe = 0.75 * MyRBprestress(I).Pu_strand
                    ElseIf CS.PRS.PrestressMatType = 1 Then
                        MyRBprestress(I).Pe = 0.65 * MyRBprestress(I).Pu_strand
                    ElseIf CS.PRS.PrestressMatType = 2 Then
                        MyRBprestress(I).Pe = 0.7 * MyRBprestress(I).Pu_strand
                    End If
                Next
            End If

            ' After losses, the prestress strain at the top and bottom concrete fibers is
            ' computed. Each tendon's ep_adapt is then its ep_f minus the concrete strain
            ' ReturnStrainAtRebar finds at the tendon, using the direction ang + π/2.
            Call calculateLosesLFRD(RC, p_eCbot, p_eCtop, CS, Concrete, MyI)

            Dim eTopPrestress As Double
            Dim eBotPrestress As Double
            Call prestress_strain_Concrete_calc(RC, RM, eTopPrestress, eBotPrestress, p_eCbot, DistanceBetweenNodes(p_eCbot, p_eCtop), ang)

            For I As Integer = 0 To MyRBprestress.GetUpperBound(0)
                Dim StrainAtRebar As Double = ReturnStrainAtRebar(MyRBprestress(I), p_eCtop, ang + Math.PI / 2, p_eCbot, eTopPrestress, eBotPrestress)
                MyRBprestress(I).ep_adapt = MyRBprestress(I).ep_f - StrainAtRebar
            Next
        End If


        ' Maximum axial compression is the general PaxialMax value, replaced by the ACI or CSA
        ' function when that code is active; the CSA check comes second.
        Dim Pmax As Double = PaxialMax(RC, RM, CD, CS, MyI)

        If CD.IsACI Then
            Pmax = ACI_ReturnMaxCompression(Concrete(Me.ConcMatIndex).Fc, RebarSteel(Me.RebarMatIndex).Fb, isSpiral, CS, MyI)

        End If


        If CD.IsCSA() Then
            Pmax = CSA_ReturnMaxCompression(Concrete(Me.ConcMatIndex).Fc, RebarSteel(Me.RebarMatIndex).Fb, isSpiral, CS, MyI)


        End If
        Dim NAstart As New sNodeCl
        NAX = New sNodeCl

        ' Emax, one sixth of the negative crushing strain, is where the tension-side sweeps start
        ' or end, so eCmax -0.003 gives Emax -0.0005. A is the number of steps, doubled for ACI
        ' and AS3600-2018.
        Dim Emax As Double = eCmax / 6
        Dim A As Integer = 100
        If CD.IsACI Then
            A = 200
        End If
        If CD.IsAS3600_2018 Then
            A = 200
        End If


        Dim B = (eSmax - Emax) / A

        Dim s As New sNodeCl
        ' The envelope arrays belong to the class and are rebuilt here. Every new point grows all
        ' seven arrays together with ReDim Preserve, so index K addresses the same point in each.
        Nenv = Nothing
        Menv = Nothing
        eC = Nothing
        eT = Nothing
        sNA = Nothing
        NAexists = Nothing
        Dim K As Integer = -1
        Dim PHIcomp As Double


        ' Point 0 is pure compression: Nenv is Pmax and Menv keeps its default of zero. For
        ' prestressed ACI sections the axial force is scaled by LRFD_ReturnPHIprestress.
        K += 1
        ReDim Preserve Menv(K)
        ReDim Preserve Nenv(K)
        ReDim Preserve eC(K)
        ReDim Preserve eT(K)
        ReDim Preserve sNA(K)
        ReDim Preserve NAexists(K)
        ReDim Preserve PHI(K)


        Nenv(K) = Pmax

        If CS.PRS.PrestressType <> 0 Then
            If CD.IsACI Then Nenv(K) = Pmax * LRFD_ReturnPHIprestress(Me.Type, -0.02, -0.02, 0.005)
        End If


        ' Sweep 1 holds the top fiber at eCmax while the second strain goes from Emax to eSmax. A
        ' strain that is not positive is applied at the bottom concrete fiber, otherwise at the
        ' extreme steel point. Example: Emax -0.0005, eSmax 0.01 and A 100 give steps of 0.000105,
        ' so I 4 puts -0.00008 on the bottom fiber and I 5 puts 0.000025 on the steel.
        For I As Integer = 0 To A
            Dim eS As Double = Emax + (eSmax - Emax) * I / A
            If eS <= 0 Then
                s = p_eCbot.clone
            Else
                s = p_eSmax.clone
            End If
            Dim Pcomp As Double = 0
            Dim Mcomp As Double = 0

            Dim Failed As Boolean = False


            NAX = LocateNeutralAxis(eCmax, eS, p_eCtop, s, RC.ec2, RC.ec3, RC.eru, NAstart, Pcomp, Mcomp, Failed, CD, isSpiral, PHIcomp, CS, Concrete(Me.ConcMatIndex), RebarSteel, MyI, False)
            ' Only negative moments are kept on this side. The axial force is stored as -Pcomp
            ' capped at Pmax, and the neutral axis node is kept only when Failed comes back True.
            If Mcomp < 0 Then
                K += 1
                ReDim Preserve Menv(K)
                ReDim Preserve Nenv(K)
                ReDim Preserve eC(K)
                ReDim Preserve eT(K)
                ReDim Preserve sNA(K)
                ReDim Preserve NAexists(K)
                ReDim Preserve PHI(K)
                Menv(K) = Mcomp
                Nenv(K) = Math.Min(-Pcomp, Pmax)
                eC(K) = eCmax
                eT(K) = eS
                PHI(K) = PHIcomp

                If Failed = True Then
                    NAexists(K) = True
                    sNA(K) = NAX.clone
                End If
            End If
        Next


        '-----------------------------------------------------------------

        Dim iBiggerECmax As Double = 0.00025


        ' The step count is the strain span divided by 0.00025, rounded to Integer. For example,
        ' eCmax -0.003 and eSmax 0.01 give -52, so 52 steps. The top strain rises by 0.00025 per
        ' step while the steel stays at eSmax, moving toward pure tension.
        Dim mxInt As Integer = (eCmax - eSmax) / iBiggerECmax


        For I As Integer = 1 To Math.Abs(mxInt)
            Dim eS As Double = eSmax
            Dim ecMod As Double = eCmax + iBiggerECmax * I

            s = p_eSmax.clone
            Dim Pcomp As Double = 0
            Dim Mcomp As Double = 0
            Dim Failed As Boolean = False
            PHIcomp = 1

            NAX = LocateNeutralAxis(ecMod, eS, p_eCtop, s, RC.ec2, RC.ec3, RC.eru, NAstart, Pcomp, Mcomp, Failed, CD, isSpiral, PHIcomp, CS, Concrete(Me.ConcMatIndex), RebarSteel, MyI, False)
            If Mcomp < 0 Then
                ' K is raised before the duplicate test, so index K - 1 is the last stored point.
                ' After ten steps, an unchanged moment and axial force ends the sweep. Finish
                ' recomputes K from the array bound, so this early increment leaves no gap.
                K += 1


                If I > 10 And Mcomp = Menv(K - 1) And Nenv(K - 1) = -Pcomp Then GoTo Finish

                ReDim Preserve Menv(K)
                ReDim Preserve Nenv(K)
                ReDim Preserve eC(K)
                ReDim Preserve eT(K)
                ReDim Preserve sNA(K)
                ReDim Preserve NAexists(K)
                ReDim Preserve PHI(K)
                Menv(K) = Mcomp
                Nenv(K) = Math.Min(-Pcomp, Pmax)
                eC(K) = ecMod
                eT(K) = eS
                PHI(K) = PHIcomp

                If Failed = True Then
                    NAexists(K) = True
                    sNA(K) = NAX.clone
                End If
            Else
                ' The first non-negative moment also ends the sweep.
                If Mcomp >= 0 Then GoTo Finish
            End If

        Next

Finish:
        ' This closes the negative side and needs at least two stored points. If the next-to-last
        ' axial force is zero, the arrays shrink by one and the new last entry copies its
        ' predecessor's axial force. Otherwise one point is appended with the previous axial force
        ' and zero moment.
        K = Menv.GetUpperBound(0)
        If Nenv(K - 1) = 0 Then
            K -= 1
        Else

            K += 1
        End If


        '--------------------------------------------------------------
        ReDim Preserve Menv(K)
        ReDim Preserve Nenv(K)
        Nenv(K) = Nenv(K - 1)
        ReDim Preserve eC(K)
        ReDim Preserve eT(K)
        ReDim Preserve NAexists(K)
        ReDim Preserve sNA(K)
        ReDim Preserve PHI(K)

        ' Sweep 3 starts the bottom-fiber strain at eSmax capped at zero and lowers it by 0.00025
        ' per step, with eSmax applied at the opposite steel point p_eSmin. It stops once the
        ' strain passes eCmax. For example, eSmax 0.01 gives FirstET 0, so the steps use 0,
        ' -0.00025, -0.0005 and so on.
        Dim FirstET = eSmax


        If FirstET > 0 Then
            FirstET = 0
        End If

        Dim StepFC As Double = eCmax / Math.Abs(mxInt)

        Dim FailedAxial As Boolean = False
        Dim TensionCalculatedAfterDecomp As Boolean = False

        '----------------------------------------
        For I As Integer = 1 To Math.Abs(mxInt)
            Dim eS As Double = eSmax

            Dim ecMod As Double = FirstET - 0.000250 * (I - 1)

            ecMod = Math.Min(ecMod, 0)
            ' Skips a step that would repeat the strain pair of the last stored point.
            If TensionCalculatedAfterDecomp Then
                If ecMod = eC(K) And eS = eT(K) Then
                    Continue For
                End If
            End If
            If ecMod < eCmax Then
                ecMod = eCmax
                Exit For
            End If


            s = p_eSmin.clone
            Dim Pcomp As Double = 0
            Dim Mcomp As Double = 0
            Dim Failed As Boolean = False

            NAX = LocateNeutralAxis(ecMod, eS, p_eCbot, s, RC.ec2, RC.ec3, RC.eru, NAstart, Pcomp, Mcomp, Failed, CD, isSpiral, PHIcomp, CS, Concrete(Me.ConcMatIndex), RebarSteel, MyI, False)


            ' Only positive moments are kept here. The first one is preceded by an extra point
            ' holding only its axial force and PHI, with zero moment, so the positive side starts
            ' on the axial axis; FailedAxial limits this to one point.
            If Mcomp > 0 Then
                If FailedAxial = False Then

                    K += 1
                    ReDim Preserve Menv(K)
                    ReDim Preserve Nenv(K)

                    ReDim Preserve eC(K)
                    ReDim Preserve eT(K)
                    ReDim Preserve sNA(K)
                    ReDim Preserve NAexists(K)
                    ReDim Preserve PHI(K)
                    Nenv(K) = -Pcomp
                    PHI(K) = PHIcomp

                    FailedAxial = True
                End If


                K += 1
                ReDim Preserve Menv(K)
                ReDim Preserve Nenv(K)

                ReDim Preserve eC(K)
                ReDim Preserve eT(K)
                ReDim Preserve sNA(K)
                ReDim Preserve NAexists(K)
                ReDim Preserve PHI(K)

                If Failed = True Then
                    NAexists(K) = True
                    sNA(K) = NAX.clone
                End If
                Menv(K) = Mcomp
                Nenv(K) = Math.Min(-Pcomp, Pmax)
                eC(K) = ecMod
                eT(K) = eS
                PHI(K) = PHIcomp


                TensionCalculatedAfterDecomp = True
            Else
            End If
        Next

        '---------------------------------------

        For I As Integer = 0 To A
            ' Sweep 4 mirrors sweep 1 on the other face. The bottom fiber is held at eCmax while
            ' the second strain returns from eSmax to Emax, applied at the top concrete fiber when
            ' not positive and otherwise at p_eSmin; only positive moments are kept.
            Dim eS As Double = eSmax + (-eSmax + Emax) * I / A
            If eS <= 0 Then
                s = p_eCtop.clone
            Else
                s = p_eSmin.clone
            End If
            Dim Pcomp As Double = 0
            Dim Mcomp As Double = 0
            Dim Failed As Boolean = False

            NAX = LocateNeutralAxis(eCmax, eS, p_eCbot, s, RC.ec2, RC.ec3, RC.eru, NAstart, Pcomp, Mcomp, Failed, CD, isSpiral, PHIcomp, CS, Concrete(Me.ConcMatIndex), RebarSteel, MyI, False)

            If Mcomp > 0 Then
                K += 1
                ReDim Preserve Menv(K)
                ReDim Preserve Nenv(K)

                ReDim Preserve eC(K)
                ReDim Preserve eT(K)
                ReDim Preserve sNA(K)
                ReDim Preserve NAexists(K)
                ReDim Preserve PHI(K)
                If Failed = True Then
                    NAexists(K) = True
                    sNA(K) = NAX.clone
                End If
                Menv(K) = Mcomp
                Nenv(K) = Math.Min(-Pcomp, Pmax)
                eC(K) = eCmax
                eT(K) = eS
                PHI(K) = PHIcomp

            Else
            End If
        Next


        ' The envelope closes at Pmax with zero moment, matching point 0, including the ACI
        ' prestress scaling.
        K = K + 1
        ReDim Preserve Menv(K)
        ReDim Preserve Nenv(K)
        ReDim Preserve eC(K)
        ReDim Preserve eT(K)
        ReDim Preserve NAexists(K)
        ReDim Preserve sNA(K)
        ReDim Preserve PHI(K)

        Nenv(K) = Pmax
        If CD.IsACI AndAlso CS.PRS.PrestressType <> 0 Then
            Nenv(K) = Pmax * LRFD_ReturnPHIprestress(Me.Type, -0.02, -0.02, 0.005)
        End If

        ' For AS3600-2018 the finished envelope and fiber points are passed on to
        ' AS3600_2018_AdjustForPHI.
        Select Case CD.GeneralType
            Case CodeGeneralType.AS_3600_2018
                Call AS3600_2018_AdjustForPHI(PL, p_eCtop, p_eCbot, p_eSmin, p_eSmax, p_topIsExtreme, p_botIsExtreme, RC, RM, CD, CS, MyI)
        End Select

    End Sub
    ''' <summary>
    ''' Evaluates one strain pair: eCmax at the top fiber, and eT at the bottom concrete fiber when
    ''' eT is not positive, otherwise at the extreme steel point. Axial force, moment and PHI come
    ''' back through ResultAxial, ResultMoment and MyPHI. No prestress setup is done here.
    ''' </summary>
    Public Sub IterateStrainsOnePoint(ByRef ang As Double, ByRef eCmax As Double, ByRef eT As Double, ByRef RC As StructuralMaterial, ByRef RM As StructuralMaterial, ByRef ResultMoment As Double, ByRef ResultAxial As Double, ByRef CD As ConcreteCode, ByRef IsSpiral As Boolean, ByRef MyPHI As Double, ByRef CS As ConcreteSection, ByRef MyConc As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial, ByRef MyI As ProjectInformation)
        ' Any runtime error makes execution continue at the next statement, so a failure leaves
        ' the results as they were instead of raising.
        On Error Resume Next
        Dim p_eCtop As New sNodeCl
        Dim p_eCbot As New sNodeCl
        Dim p_eSmin As New sNodeCl
        Dim p_eSmax As New sNodeCl
        Dim p_topIsExtreme As Boolean
        Dim p_botIsExtreme As Boolean
        Dim NAX As New sNodeCl
        Call ResetAllSliceResults()
        Call CalculateSliceCentroidsAreas()
        Call PlaceMomentArmsToSlicesAndRebars(Me.PL, ang)
        Call LocateExtremeFibers(ang, PL, p_eCtop, p_eCbot, p_eSmin, p_eSmax, p_topIsExtreme, p_botIsExtreme)
        Dim NAxp_eCtop As sNodeCl
        Dim NewNA As sNodeCl
        Dim sNAx As sNodeCl
        ' Nenv and Menv are cleared, so any envelope built earlier is lost after this call.
        Nenv = Nothing
        Menv = Nothing

        Dim K As Integer = -1
        '----------------

        ResultAxial = 0
        ResultMoment = 0
        If eT <= 0 Then
            sNAx = p_eCbot
        Else
            sNAx = p_eSmax
        End If


        NewNA = LocateNeutralAxis(eCmax, eT, Me.PL, sNAx, RC.ec2, RC.ec3, RC.eru, NAxp_eCtop, ResultAxial, ResultMoment, False, CD, IsSpiral, MyPHI, CS, MyConc, RebarSteel, MyI)

    End Sub


End Class

End Module
End Namespace
