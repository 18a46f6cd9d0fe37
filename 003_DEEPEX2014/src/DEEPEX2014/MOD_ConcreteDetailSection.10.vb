' Builds the axial force and moment interaction envelope of a concrete section reinforced with
' GFRP bars, for one neutral-axis direction. IterateStrainsGFRP first prepares the slices. It then
' takes the squash load from PaxialMaxGFRP, or the ACI cap, and the extreme concrete and bar nodes
' from LocateExtremeFibersGFRP. After that it sweeps four families of two-point strain profiles,
' each evaluated by LocateNeutralAxisGFRP, which spreads the strains over the slices, integrates
' force and moment and scales both by a GFRP strength factor. Results accumulate in the class
' arrays Menv, Nenv, eC, eT, sNA, NAexists and PHI, which are cleared and regrown together with
' ReDim Preserve so that their indices stay aligned.
Namespace DEEPEX2014
Partial Module MOD_ConcreteDetailSection

    Partial Public Class ConcreteDetailedSection

        ''' <summary>
        ''' Negative-moment points are gathered first: the concrete fibre SNmax is held at eCmax,
        ''' then the compression strain is relaxed. A zero-moment point closes that side.
        ''' Positive-moment points then mirror the process from SNmin. The envelope starts and ends
        ''' at PMAX with zero moment.
        ''' </summary>
        Public Sub IterateStrainsGFRP(ByRef ang As Double,
                                     ByRef eCmax As Double,
                                     ByRef RC As MOD_Materials.StructuralMaterial, ByRef RM As MOD_GFRP_Material.GFRP_Material, ByRef CD As MOD_ConcreteCode.ConcreteCode, ByRef IsSpiral As Boolean, ByRef CS As MOD_ConcreteSections.ConcreteSection, ByRef PHI_MAT As Double, ByRef Concrete() As MOD_Materials.StructuralMaterial, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim SNmax As New sNodeCl
            Dim SNmin As New sNodeCl
            Dim RBmax As New sNodeCl
            Dim RBmin As New sNodeCl
            Dim RBfoundMax, RBfoundMin As Boolean
            Dim SL As New sNodeCl
            Dim myPHI As Double
            Dim ResultPos As sNodeCl
            'reset Values So we start from Scratch
            ResetAllSliceResults()
            ' Slices must be reset, sized and given moment arms about PL at this angle before any
            ' profile is integrated, because LocateNeutralAxisGFRP works from those slice results.
            CalculateSliceCentroidsAreas()
            PlaceMomentArmsToSlicesAndRebars(PL, ang)
            Dim PMAX As Double = PaxialMaxGFRP(RC, RM, CD, CS, MyI)
            Dim eCapprox As Double
            ' eCapprox comes back as the largest design strain fy·PHI_MAT/E among the extreme
            ' bars, and tripling it gives the tension-side strain eRmin that ends the sweeps; for
            ' example 0.008 gives eRmin = 0.024.
            LocateExtremeFibersGFRP(ang, PL, SNmax, SNmin, RBmax, RBmin, RBfoundMax, RBfoundMin, RM, eCapprox, PHI_MAT)
            Dim eRmin As Double = eCapprox * 3
            Dim NAX As New sNodeCl
            Dim myMoment As Double
            Dim MyAxial As Double
            ' The first sweep starts its far strain at one sixth of eCmax, with the same sign;
            ' eCmax = -0.003 gives Deltae = -0.0005.
            Dim Deltae As Double = eCmax / 6
            Dim NinterValues As Integer = 100
            ' ACI gets twice as many steps in the first and last sweeps.
            If CD.IsACI Then NinterValues = 200
            Dim dif As Double = (eRmin - Deltae) / NinterValues
            Dim eScn As Double
            Dim SeNA As New sNodeCl
            'first initialize Table of results
            Nenv = Nothing
            ' Clearing the shared arrays lets every call rebuild the envelope from index 0.
            Menv = Nothing
            eC = Nothing
            eT = Nothing
            sNA = Nothing
            NAexists = Nothing

            Dim myNA_exists As Boolean

            Dim enveMax As Integer = -1

            'Now for all horizontal Neutral Axis
            enveMax += 1
            ReDim Preserve Menv(enveMax), Nenv(enveMax), eC(enveMax), eT(enveMax), sNA(enveMax), NAexists(enveMax), PHI(enveMax)
            ' Index 0 is the squash-load point; its Menv stays at the default zero.
            Nenv(enveMax) = PMAX
            If CD.IsACI Then
                ' Under ACI the code cap replaces the squash load, so this first point, the clamp
                ' on later Nenv values and the closing point all use it.
                PMAX = ACI_ReturnMaxCompressionGFRP(Concrete(ConcMatIndex).Fc, IsSpiral, CS, MyI)
                Nenv(enveMax) = PMAX
            End If
            ' First sweep: the far strain runs linearly from Deltae to eRmin; with Deltae =
            ' -0.0005, eRmin = 0.024 and 100 steps, K = 50 gives -0.0005 + 0.0245·0.5 = 0.01175.
            For K As Integer = 0 To NinterValues
                eScn = Deltae + (eRmin - Deltae) * K / NinterValues

                'incremement Depth
                If eScn <= 0 Then
                    'Localize Extreme Bar/Fiber
                    SeNA = SNmin.clone
                Else
                    ' While the far strain is not positive the opposite concrete fibre SNmin
                    ' carries it; once it turns positive the extreme bar RBmin does.
                    SeNA = RBmin.clone
                End If
                MyAxial = 0
                myMoment = 0
                myNA_exists = False

                ' The returned node is the zero-strain location, while axial, moment, existence
                ' flag and strength factor come back through the ByRef arguments.
                NAX = LocateNeutralAxisGFRP(eCmax, eScn, SNmax, SeNA, RC.ec2, RC.ec3, RC.eru, ResultPos, MyAxial, myMoment, myNA_exists, CD, IsSpiral, myPHI, CS, Concrete(ConcMatIndex), RM, PHI_MAT, MyI)
                ' This side of the diagram keeps only negative moments; other profiles add nothing
                ' here.
                If myMoment < 0 Then
                    enveMax += 1
                    ReDim Preserve Menv(enveMax), Nenv(enveMax), eC(enveMax), eT(enveMax), sNA(enveMax), NAexists(enveMax), PHI(enveMax)
                    Menv(enveMax) = myMoment
                    ' Axial is stored negated and clamped so that no point exceeds PMAX.
                    Nenv(enveMax) = Math.Min(-MyAxial, PMAX)
                    eC(enveMax) = eCmax
                    eT(enveMax) = eScn
                    PHI(enveMax) = myPHI

                    If myNA_exists Then
                        NAexists(enveMax) = True
                        sNA(enveMax) = NAX.clone
                    End If
                End If
            Next

            'Now solve for the case of Horizontal Neutral Axis
            Dim NumDivisions As Double = 0.00025
            ' Step count for the second sweep: with eCmax = -0.003 and eRmin = 0.024, (eCmax -
            ' eRmin)/0.00025 = -108, so Math.Abs gives 108 passes.
            Dim Ninter As Integer = CInt((eCmax - eRmin) / NumDivisions)
            Dim eScmax As Double
            For K As Integer = 1 To Math.Abs(Ninter)
                ' The far strain stays at eRmin while the compression-side strain rises from eCmax
                ' by 0.00025 each pass, moving the profile toward pure tension.
                eScn = eRmin
                'incremement Depth
                eScmax = eCmax + NumDivisions * K
                SeNA = RBmin.clone
                MyAxial = 0
                myMoment = 0
                myNA_exists = False
                myPHI = 1

                NAX = LocateNeutralAxisGFRP(eScmax, eScn, SNmax, SeNA, RC.ec2, RC.ec3, RC.eru, ResultPos, MyAxial, myMoment, myNA_exists, CD, IsSpiral, myPHI, CS, Concrete(ConcMatIndex), RM, PHI_MAT, MyI)
                If myMoment < 0 Then
                    ' After ten passes, an exact repeat of the last stored moment and axial means
                    ' the profile no longer changes the result, so the sweep stops early.
                    If K > 10 And myMoment = Menv(enveMax) And Nenv(enveMax) = -MyAxial Then GoTo Exit3
                    enveMax += 1
                    ReDim Preserve Menv(enveMax), Nenv(enveMax), eC(enveMax), eT(enveMax), sNA(enveMax), NAexists(enveMax), PHI(enveMax)

                    Menv(enveMax) = myMoment
                    Nenv(enveMax) = Math.Min(-MyAxial, PMAX)
                    eC(enveMax) = eScmax
                    eT(enveMax) = eScn
                    PHI(enveMax) = myPHI

                    If myNA_exists Then
                        NAexists(enveMax) = True
                        sNA(enveMax) = NAX.clone
                    End If

                Else
                    ' The first non-negative moment ends the negative side.
                    If myMoment >= 0 Then  'impose Limit to the search
                        GoTo Exit3
                    End If
                End If
            Next
Exit3:
            ' Closing point of the negative side: it takes the previous axial and leaves the
            ' moment at zero.
            enveMax += 1
            ReDim Preserve Menv(enveMax), Nenv(enveMax)
            Nenv(enveMax) = Nenv(enveMax - 1)
            ' The remaining arrays are grown to the same bound so that indices stay aligned.
            ReDim Preserve eC(enveMax), eT(enveMax), NAexists(enveMax), sNA(enveMax), PHI(enveMax)

            Dim myEcc As Double
            Dim foundit As Boolean
            Dim found As Boolean
            Dim IniEc As Double = eRmin
            ' IniEc is eRmin limited to zero, so a positive eRmin starts the mirrored sweep at 0.
            If IniEc > 0 Then IniEc = 0
            Dim dif2 As Double = eCmax / Math.Abs(Ninter)

            For K As Integer = 1 To Math.Abs(Ninter)
                eScn = eRmin
                ' Third sweep on the opposite side: the strain at RBmax stays eRmin while the
                ' strain at SNmin goes 0, -0.00025 and so on. With eCmax = -0.003 it reaches
                ' -0.003 at K = 13 and the loop leaves at K = 14.
                myEcc = IniEc - 0.00025 * (K - 1)
                myEcc = Math.Min(myEcc, 0)
                ' A pass identical to the last stored point is skipped.
                If found = True Then
                    If myEcc = eC(enveMax) And eScn = eT(enveMax) Then GoTo NextStep3
                End If
                If myEcc < eCmax Then
                    myEcc = eCmax
                    Exit For
                End If
                SeNA = RBmax.clone
                MyAxial = 0
                myMoment = 0
                myNA_exists = False
                NAX = LocateNeutralAxisGFRP(myEcc, eScn, SNmin, SeNA, RC.ec2, RC.ec3, RC.eru, ResultPos, MyAxial, myMoment, myNA_exists, CD, IsSpiral, myPHI, CS, Concrete(ConcMatIndex), RM, PHI_MAT, MyI)

                If myMoment > 0 Then


                    ' The first positive moment adds an extra point at the same axial with zero
                    ' moment, which opens the positive side.
                    If foundit = False Then
                        enveMax += 1
                        ReDim Preserve Menv(enveMax), Nenv(enveMax), eC(enveMax), eT(enveMax), sNA(enveMax), NAexists(enveMax), PHI(enveMax)

                        Nenv(enveMax) = -MyAxial
                        PHI(enveMax) = myPHI

                        foundit = True
                    End If
                    enveMax += 1
                    ReDim Preserve Menv(enveMax), Nenv(enveMax), eC(enveMax), eT(enveMax), sNA(enveMax), NAexists(enveMax), PHI(enveMax)


                    If myNA_exists Then
                        NAexists(enveMax) = True
                        sNA(enveMax) = NAX.clone
                    End If

                    Menv(enveMax) = myMoment
                    Nenv(enveMax) = Math.Min(-MyAxial, PMAX)
                    eC(enveMax) = myEcc
                    eT(enveMax) = eScn
                    PHI(enveMax) = myPHI
                    found = True
                End If
NextStep3:
            Next

            ' Fourth sweep reverses the first on the opposite side: SNmin is held at eCmax while
            ' the far strain runs from eRmin back to Deltae, and only positive moments are kept.
            For K As Integer = 0 To NinterValues
                eScn = eRmin + (-eRmin + Deltae) * K / NinterValues

                'incremement Depth
                If eScn <= 0 Then
                    'Localize Extreme Bar/Fiber
                    SeNA = SNmax.clone
                Else
                    ' As in the first sweep, a non-positive far strain goes to concrete fibre
                    ' SNmax and a positive one to bar RBmax.
                    SeNA = RBmax.clone
                End If
                MyAxial = 0
                myMoment = 0
                myNA_exists = False

                NAX = LocateNeutralAxisGFRP(eCmax, eScn, SNmin, SeNA, RC.ec2, RC.ec3, RC.eru, ResultPos, MyAxial, myMoment, myNA_exists, CD, IsSpiral, myPHI, CS, Concrete(ConcMatIndex), RM, PHI_MAT, MyI)
                If myMoment > 0 Then
                    enveMax += 1
                    ReDim Preserve Menv(enveMax), Nenv(enveMax), eC(enveMax), eT(enveMax), sNA(enveMax), NAexists(enveMax), PHI(enveMax)

                    If myNA_exists Then
                        NAexists(enveMax) = True
                        sNA(enveMax) = NAX.clone
                    End If

                    Menv(enveMax) = myMoment
                    Nenv(enveMax) = Math.Min(-MyAxial, PMAX)
                    eC(enveMax) = eCmax
                    eT(enveMax) = eScn
                    PHI(enveMax) = myPHI
                End If
            Next

            enveMax += 1
            ReDim Preserve Menv(enveMax), Nenv(enveMax), eC(enveMax), eT(enveMax), sNA(enveMax), NAexists(enveMax), PHI(enveMax)
            ' The final point repeats PMAX with zero moment, which closes the envelope where it
            ' began.
            Nenv(enveMax) = PMAX


        End Sub
        ''' <summary>
        ''' Concrete extremes come from the first polygon of MyPoly, and bar extremes and eSmax from
        ''' the rebars. Steel beam polygons then update RBmax and RBmin through the same found
        ''' flags, so a beam lying farther out than every bar takes their place.
        ''' </summary>
        Public Sub LocateExtremeFibersGFRP(ByRef ang As Double, ByRef SL As sNodeCl, ByRef SNmax As sNodeCl, ByRef SNmin As sNodeCl, ByRef RBmax As sNodeCl, ByRef RBmin As sNodeCl, ByRef RBfoundMax As Boolean, ByRef RBfoundMin As Boolean, ByRef RM As MOD_GFRP_Material.GFRP_Material, ByRef eSmax As Double, PHI_DESIGN As Double)
            ' The flags are cleared here because the rebar routine only ever sets them.
            RBfoundMax = False : RBfoundMin = False
            ExtremeNodesFromAxis(MyPoly.polygons(1).vertex.ToArray, SL, ang, SNmax, SNmin, False, False)
            If Not MyRB Is Nothing Then ExtremeReinforcementNodesFromAxisGFRP(MyRB, SL, ang, RBmax, RBmin, RBfoundMax, RBfoundMin, eSmax, PHI_DESIGN, RM)
            If PolyBeams.Count > 0 Then
                For I As Integer = 0 To PolyBeams.Count - 1
                    ExtremeNodesFromAxis(PolyBeams(I).polygons(1).vertex.ToArray, SL, ang, RBmax, RBmin, RBfoundMax, RBfoundMin)
                Next
            End If
        End Sub
        ''' <summary>
        ''' For each bar, the distance to its projection on the line through S at ang is multiplied
        ''' by the side code from NodePositionFromLine. The smallest and largest products mark the
        ''' extremes, and eSmax becomes the largest fy·PHI_DESIGN/E among bars that set a new
        ''' extreme.
        ''' </summary>
        Public Sub ExtremeReinforcementNodesFromAxisGFRP(ByRef SF() As RebarPositioned, ByRef S As sNodeCl, ByRef ang As Double, ByRef SNmax As sNodeCl, ByRef SNmin As sNodeCl,
                                                    ByRef SNmaxFound As Boolean, ByRef SNminFound As Boolean, ByRef eSmax As Double, ByRef PHI_DESIGN As Double, ByRef RM As MOD_GFRP_Material.GFRP_Material)
            'NmaxFound is a boolean indicating that a node was located on the NA Side of the vector (Greater than 0)
            'NminFound portrays a node found on the other side of the vector
            'This subroutine is called to find the extreme Fibers of a Section
            'Given an External Slice S on Which the Neutral Axis Passes Through and ang the direction of the normal to the NA
            'for each Rebar
            eSmax = 0
            Dim SNmaxT As New sNodeCl
            Dim SNminT As New sNodeCl
            Dim sProj As New sNodeCl
            Dim NN As Integer = -1
            Dim I As Integer
            Dim K As Integer
            Dim found As Boolean
            Dim wmin As Double
            Dim wmax As Double
            Dim dist As Double
            Dim rebarNode As New sNodeCl
            Dim myfy As Double
            Dim ang2 As Double
            SNmaxT = S.clone
            SNminT = S.clone
            wmax = 0
            wmin = 0
            For k = 0 To SF.GetUpperBound(0)
                ' Bars whose projection point cannot be found are skipped.
                found = Mod_Math.FindProjectionPointToLine(S.y, S.x, ang, SF(k).X, SF(k).Y, sProj.x, sProj.y) 'Find Cartesian Coordinates
                If found Then
                    rebarNode.x = SF(k).X
                    rebarNode.y = SF(k).Y
                    dist = DistanceBetweenNodes(sProj, rebarNode)
                    sProj.x = SF(k).X              'MOVE COORDINATES FROM RB.X TO RBCoord.X
                    sProj.y = SF(k).Y
                    I = NodePositionFromLine(sProj, S, ang)
                    ' Because wmin starts at zero and the test is <=, a bar exactly on the line
                    ' qualifies, and among equal values the later bar wins; the strict > test for
                    ' the maximum keeps the first.
                    If dist * I <= wmin Then  'The fiber is in the Compressive Edge
                        SNminT = sProj.clone
                        wmin = dist * I
                        SNminFound = True
                        ' Example: fy = 700 with PHI_DESIGN = 0.7 and E = 45000 gives 490/45000 ≈
                        ' 0.0109.
                        myfy = RM.GetFy(SF(k).RB.D) * PHI_DESIGN
                        eSmax = Math.Max(eSmax, myfy / RM.E)

                    End If
                    If dist * I > wmax Then
                        SNmaxT = sProj.clone
                        wmax = dist * I
                        SNmaxFound = True
                        myfy = RM.GetFy(SF(k).RB.D) * PHI_DESIGN
                        eSmax = Math.Max(eSmax, myfy / RM.E)
                    End If
                End If
            Next k

            If SNmaxFound Then
                SNmax = SNmaxT.clone
                ' The returned node is rebuilt at distance |wmax| from S along ang + 3π/2, so it
                ' sits beside S rather than at the bar; the clone only carries over its other
                ' fields.
                ang2 = ang + Math.PI / 2 + Math.PI
                SNmax.x = S.x + Math.Abs(wmax) * Math.Cos(ang2)
                SNmax.y = S.y + Math.Abs(wmax) * Math.Sin(ang2)

            End If

            If SNminFound Then
                SNmin = SNminT.clone
                ' SNmin is placed the same way, on the opposite direction ang + π/2.
                ang2 = ang + Math.PI / 2
                SNmin.x = S.x + Math.Abs(wmin) * Math.Cos(ang2)
                SNmin.y = S.y + Math.Abs(wmin) * Math.Sin(ang2)
            End If
        End Sub
        ''' <summary>
        ''' Squash load: net concrete area times Fc/gConc, plus bar area times FYS, all scaled by
        ''' ConvFY, plus A·Fy·ConvFY for each steel beam.
        ''' </summary>
        Public Function PaxialMaxGFRP(ByRef CM As MOD_Materials.StructuralMaterial, ByRef RM As MOD_GFRP_Material.GFRP_Material, ByRef CD As MOD_ConcreteCode.ConcreteCode, ByRef CSEC As MOD_ConcreteSections.ConcreteSection, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim AC As Double = MyPoly.polygons(1).area
            Dim [AS] As Double
            Dim FYLS As Double = CM.Fc / CD.gConc
            ' FYS is never assigned and stays zero, so bars only remove area from the concrete
            ' term; AC = 1000, AS = 20 and Fc/gConc = 20 give 980·20 = 19600 before ConvFY.
            Dim FYS As Double
            Dim SumBeams As Double
            If Not MyRB Is Nothing Then
                For I As Integer = 0 To MyRB.GetUpperBound(0)
                    [AS] += MyRB(I).RB.Ast
                Next
            End If

            If CSEC.HasSteelBeams Then
                If CSEC.SteelBMS IsNot Nothing Then
                    If CSEC.SteelBMS.Count > 0 Then
                        For I As Integer = 0 To CSEC.SteelBMS.Count - 1
                            SumBeams += CSEC.SteelBMS(I).BM.A * CSEC.SteelBMS(I).BM.Fy * MyI.ConvFY
                        Next
                    End If
                End If

            End If

            Return ((AC - [AS]) * FYLS + [AS] * FYS) * MyI.ConvFY + SumBeams
        End Function
        ' For the ACI the pmax Cannot be generated dynamically based on the Fc of inidividual slices and T bars
        'So a unified Maximum Compression is calculated based on the aceptable code method
        Public Function ACI_ReturnMaxCompressionGFRP(ByRef fc As Double, ByRef isSpiral As Double, ByRef CS As MOD_ConcreteSections.ConcreteSection, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim Ac As Double = MyPoly.polygons(1).calcArea
            Dim Ast As Double
            Dim SumBeamsComp As Double
            If Not MyRB Is Nothing Then
                For I As Integer = 0 To MyRB.GetUpperBound(0)
                    Ast += MyRB(I).RB.Ast

                Next
            End If

            If PolyBeams.Count > 0 Then
                For I As Integer = 0 To PolyBeams.Count - 1
                    ' Beams are indexed in CS.SteelBMS by the PolyBeams count; internal beams are
                    ' credited Fy − fc per unit area instead of Fy.
                    If Not CS.SteelBMS(I).IsInternal Then
                        SumBeamsComp += (CS.SteelBMS(I).BM.Fy * CS.SteelBMS(I).BM.A)
                    Else
                        SumBeamsComp += ((CS.SteelBMS(I).BM.Fy - fc) * CS.SteelBMS(I).BM.A)
                    End If
                Next
            End If

            Dim myPHI As Double = 0.65
            If isSpiral = -1 Then myPHI = 0.75

            ' Example for a tied section with no beams, where fc = 5, Ac = 100 and Ast = 2:
            ' 0.65·0.85·5·98 = 270.725, then scaled by ConvFY.
            Return myPHI * (0.85 * fc * (Ac - Ast) + 0 * Ast + SumBeamsComp) * MyI.ConvFY
        End Function


        ''' <summary>
        ''' Given the Extreme Fiber Resultant Positions of a Composite Section a New Neutral Axis 
        ''' Location is created by the process. The increment location is given from the last known 
        ''' Moment, Axial and neutral Axis Location and Given a user defined strain increment 
        ''' </summary>
        ''' <param name="eCmax">Max Strain Of Concrete Fiber</param>
        ''' <param name="eSmax">Max Tensile Strain (Should be Negative on a Simplified Strain Diagram)</param>
        ''' <param name="sCmax">Node on the Concrete Extreme Fiber (Highest according to Vector Angle</param>
        ''' <param name="sSmax">Node on the Extreme Tension Fiber (Highest according to Vector Angle</param>
        ''' <param name="ec2">Concrete Failure Until Descending Branch Strain defined for Concrete Section</param>
        ''' <param name="ec3">Concrete Simplified Failure Strain -> Could be Crushing or Spalling defined for Concrete Section</param>
        ''' <param name="ecU">Ultimate Crushing Strain (0.003)</param>
        Public Function LocateNeutralAxisGFRP(ByRef eCmax As Double, ByRef eSmax As Double,
                                           ByRef sCmax As sNodeCl, ByRef sSmax As sNodeCl, ByRef ec2 As Double, ByRef ec3 As Double, ByRef ecU As Double,
                                           ByRef ResultPos As sNodeCl, ByRef ResultAxial As Double, ByRef ResultMoment As Double, ByRef NAexists As Boolean,
                                           ByRef CC As MOD_ConcreteCode.ConcreteCode, ByRef IsSpiral As Boolean, ByRef MyPHI As Double,
                                           ByRef CS As MOD_ConcreteSections.ConcreteSection, ByRef RC As MOD_Materials.StructuralMaterial, ByRef RM As MOD_GFRP_Material.GFRP_Material, ByRef PHI_MAT As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As sNodeCl

            ' The routine guesses a zero-strain node, builds slice stresses from the two node
            ' strains, integrates force and moment, and then applies the strength factor and the
            ' ACI cap.
            Dim sGuess As New sNodeCl
            MyPHI = 1
            NAexists = False
            ResultAxial = 0
            ResultPos = Me.PL.clone
            Dim ang As Double = Me.Incline

            ' With negative strain at sCmax and a non-negative far strain, the guess is the point
            ' between the nodes with strain zero, and the local eC shadows the class array; every
            ' other case uses the midpoint.
            If eSmax >= 0 And eCmax < 0 Then
                Dim eC As Double = 0
                Mod_Math.Find_InterValPoint(eC, sCmax.x, sCmax.y, eCmax, sSmax.x, sSmax.y, eSmax, sGuess.x, sGuess.y)
            Else
                If eSmax <= 0 And eCmax <= 0 Then
                    sGuess.x = (sSmax.x + sCmax.x) / 2
                    sGuess.y = (sSmax.y + sCmax.y) / 2
                Else
                    'For Positive Values find the NAxis closest to sCmaxm sSmax On the side of eCmax
                    sGuess.x = (sSmax.x + sCmax.x) / 2
                    sGuess.y = (sSmax.y + sCmax.y) / 2
                End If
            End If
            'Now Given the Axis ang on sGuess node Rotate all sections in the SLices Global environment


            GenerateAllSectionStressStrainsGFRP(RC, RM, CC, eCmax, eSmax, sCmax, sSmax, ang, CS, PHI_MAT, MyI)
            ' Slice stresses must exist before this call, which reports whether a zero-strain
            ' point lies between the nodes and may move sGuess; NAexists here is the ByRef
            ' parameter, not the envelope array.
            NAexists = Mod_Math.Find_ZeroValFromNodes(sCmax, sSmax, eCmax, eSmax, sGuess)
            ResultPos = Me.PL.clone

            ' Force is resolved about a copy of PL, and the moment is taken from the slice results
            ' just generated.
            ResultAxial = IntegrateDetermineResultantForce(ResultPos)
            ResultMoment = IntegrateMoments(MyI)

            'Now make Compatible the assumption on MyCrackingMoment

            If Not MyRB Is Nothing Then
                If MyRB.GetUpperBound(0) >= 0 Then

                    ' With a positive far strain, the moment is forced to zero when no bar is
                    ' flagged tensile; the GoTo skips that at the first tensile bar.
                    If eSmax > 0 Then
                        For h As Integer = 0 To MyRB.GetUpperBound(0)
                            If MyRB(h).IsTensile Then GoTo EndNowGFRP
                        Next
                        ResultMoment = 0 'IF All ReBars are in Compression Then MY Moment is ZERO
EndNowGFRP:
                    End If
                End If
            End If

            Dim Es As Double = eSmax
            ' Es is only a copy of eSmax; the factor scales both axial and moment and reaches the
            ' caller through MyPHI.
            Dim phiFactor As Double = ReturnPHI_GFRP(eSmax, Es, CC)
            MyPHI = phiFactor
            ResultAxial = ResultAxial * phiFactor
            ResultMoment = ResultMoment * phiFactor

            ' For ACI only, the factored compression of every point is capped at the ACI limit.
            ' Compression is negative here, hence the Max against -Alimit.
            Dim AlimitC As Double = ACI_ReturnMaxCompressionGFRP(RC.Fc, IsSpiral, CS, MyI)
            Dim Alimit As Double = AlimitC
            If CC.IsACI Then ResultAxial = Math.Max(ResultAxial, -Alimit)
            ' Slice and bar colours are restored after each evaluation.
            SetBackColorsToSlices()
            SetBackColorsToRebars()
            ' The caller stores the returned node in sNA when a neutral axis exists.
            Return sGuess
        End Function


    End Class

End Module
End Namespace
