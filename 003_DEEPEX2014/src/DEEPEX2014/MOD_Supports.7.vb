' Manages a support's per-stage arrays and computes the base-slab response for stages where the
' slab acts as a plug. DeleteStage removes one stage by shifting the parallel per-stage arrays
' down and shrinking each by one, and removes the same entry from the soil-reinforcement stage
' list. SetBaseSlabDisplacementsAllStages gets stiffness from NL_SlabStiffness, a deflection at
' each result station from BaseSlabDyWithEndMoments, and a subgrade modulus from
' ReturnBaseSubgradeModulus. It turns positive deflections into reaction pressures and then adds a
' uniform base load. Every array is indexed by the same stage number.
Imports System.Math
Imports Deepex
Namespace DEEPEX2014
Partial Module MOD_Supports
    Partial Public Class Support

        ''' <summary>
        ''' nST is the current upper stage index: the shift reads index j+1 up to nST, and the trim
        ''' leaves upper bound nST-1. Example: with nST=3 and MyN=1, stage 2 is copied into 1, stage
        ''' 3 into 2, and the arrays are trimmed to 0..2.
        ''' </summary>
        Sub DeleteStage(ByVal MyN As Integer, ByVal nST As Integer)
            ' When MyN is at or past nST there is nothing above it to shift, so the Else branch
            ' only trims.
            If MyN < nST Then
                For j As Integer = MyN To nST - 1
                    Dim k = j + 1
                    AutoLength(j) = AutoLength(k)
                    Prestress(j) = Prestress(k)
                    IsActive(j) = IsActive(k)
                    wL(j) = wL(k)
                    ThermalE(j) = ThermalE(k)
                    Temperature(j) = Temperature(k)
                    PaccidentH(j) = PaccidentH(k)
                    PaccidentY(j) = PaccidentY(k)
                    TreatSlabAsPlug(j) = TreatSlabAsPlug(k)
                    ' Exceptions in this group are swallowed. The first failing copy skips the
                    ' rest of the group for this j, and the loop continues. The copies above sit
                    ' outside the Try, so a failure there ends the Sub.
                    Try
                        Fx(j) = Fx(k)
                        IsFixedatEnd(j) = IsFixedatEnd(k)
                        IsFixedatWall(j) = IsFixedatWall(k)
                        IsPrestressed(j) = IsPrestressed(k)
                        Pall(j) = Pall(k)
                        Pthermal(j) = Pthermal(k)
                        PallGEO(j) = PallGEO(k)
                        PallSTR(j) = PallSTR(k)
                        Pult(j) = Pult(k)
                        PultGEO(j) = PultGEO(k)
                        PultSTR(j) = PultSTR(k)
                        ResultsExist(j) = ResultsExist(k)
                        StressCheck(j) = StressCheck(k)
                        ML(j) = ML(k)
                        MR(j) = MR(k)
                        MCFactored(j) = MCFactored(k)
                        MLfactored(j) = MLfactored(k)
                        MRfactored(j) = MRfactored(k)
                        MxULTtop(j) = MxULTtop(k)
                        VL(j) = VL(k)
                        VR(j) = VR(k)
                        VLfactored(j) = VLfactored(k)
                        VRfactored(j) = VRfactored(k)
                        VultL(j) = VultL(k)
                        VultR(j) = VultR(k)
                        RmaxDYNAMIC(j) = RmaxDYNAMIC(k)
                        RminDYNAMIC(j) = RminDYNAMIC(k)
                        FxBasic(j) = FxBasic(k)
                        uBottom(j) = uBottom(k)
                        CapGEOcalc(j) = CapGEOcalc(k)
                        CapSTRcalc(j) = CapSTRcalc(k)
                        MSE_DirectFSsliding(j) = MSE_DirectFSsliding(k)
                        MSE_Eccentricity(j) = MSE_Eccentricity(k)
                    Catch ex As Exception

                    End Try
                Next
                ' After the shift, the last element duplicates the one below it, and ReDim
                ' Preserve drops it while keeping indices 0..Nred.
                Dim Nred As Integer = nST - 1
                ReDim Preserve AutoLength(Nred)
                ReDim Preserve Fx(Nred)
                ReDim Preserve FxBasic(Nred)
                ReDim Preserve RmaxDYNAMIC(Nred)
                ReDim Preserve RminDYNAMIC(Nred)
                ReDim Preserve IsActive(Nred)
                ReDim Preserve IsFixedatEnd(Nred)
                ReDim Preserve IsFixedatWall(Nred)
                ReDim Preserve IsPrestressed(Nred)
                ReDim Preserve Pall(Nred)
                ReDim Preserve Pthermal(Nred)
                ReDim Preserve PallGEO(Nred)
                ReDim Preserve PallSTR(Nred)
                ReDim Preserve Prestress(Nred)
                ReDim Preserve Pult(Nred)
                ReDim Preserve PultGEO(Nred)
                ReDim Preserve PultSTR(Nred)
                ReDim Preserve ResultsExist(Nred)
                ReDim Preserve StressCheck(Nred)
                ReDim Preserve wL(Nred)
                ReDim Preserve ThermalE(Nred)
                ReDim Preserve Temperature(Nred)
                ReDim Preserve PaccidentH(Nred)
                ReDim Preserve PaccidentY(Nred)
                ReDim Preserve TreatSlabAsPlug(Nred)
                ReDim Preserve uBottom(Nred)
                ReDim Preserve ML(Nred)
                ReDim Preserve MR(Nred)
                ReDim Preserve MCFactored(Nred)
                ReDim Preserve MLfactored(Nred)
                ReDim Preserve MRfactored(Nred)
                ReDim Preserve MxULTtop(Nred)
                ReDim Preserve VL(Nred)
                ReDim Preserve VR(Nred)
                ReDim Preserve VLfactored(Nred)
                ReDim Preserve VRfactored(Nred)
                ReDim Preserve VultL(Nred)
                ReDim Preserve VultR(Nred)
                ReDim Preserve CapGEOcalc(Nred)
                ReDim Preserve CapSTRcalc(Nred)
                ReDim Preserve MSE_DirectFSsliding(Nred)
                ReDim Preserve MSE_Eccentricity(Nred)

            Else

                ' This is the same trim as the shifted case, so deleting the last stage simply
                ' truncates every array.
                Dim Nred As Integer = nST - 1
                ReDim Preserve AutoLength(Nred)
                ReDim Preserve Fx(Nred)
                ReDim Preserve FxBasic(Nred)
                ReDim Preserve RmaxDYNAMIC(Nred)
                ReDim Preserve RminDYNAMIC(Nred)
                ReDim Preserve IsActive(Nred)
                ReDim Preserve IsFixedatEnd(Nred)
                ReDim Preserve IsFixedatWall(Nred)
                ReDim Preserve IsPrestressed(Nred)
                ReDim Preserve Pall(Nred)
                ReDim Preserve Pthermal(Nred)
                ReDim Preserve PallGEO(Nred)
                ReDim Preserve PallSTR(Nred)
                ReDim Preserve Prestress(Nred)
                ReDim Preserve Pult(Nred)
                ReDim Preserve PultGEO(Nred)
                ReDim Preserve PultSTR(Nred)
                ReDim Preserve ResultsExist(Nred)
                ReDim Preserve StressCheck(Nred)
                ReDim Preserve wL(Nred)
                ReDim Preserve ThermalE(Nred)
                ReDim Preserve Temperature(Nred)

                ReDim Preserve PaccidentH(Nred)
                ReDim Preserve PaccidentY(Nred)

                ReDim Preserve TreatSlabAsPlug(Nred)
                ReDim Preserve ML(Nred)
                ReDim Preserve MR(Nred)
                ReDim Preserve MCFactored(Nred)
                ReDim Preserve MLfactored(Nred)
                ReDim Preserve MRfactored(Nred)
                ReDim Preserve MxULTtop(Nred)
                ReDim Preserve VL(Nred)
                ReDim Preserve VR(Nred)
                ReDim Preserve VLfactored(Nred)
                ReDim Preserve VRfactored(Nred)
                ReDim Preserve VultL(Nred)
                ReDim Preserve VultR(Nred)
                ReDim Preserve uBottom(Nred)
                ReDim Preserve CapGEOcalc(Nred)
                ReDim Preserve CapSTRcalc(Nred)
                ReDim Preserve MSE_DirectFSsliding(Nred)
                ReDim Preserve MSE_Eccentricity(Nred)
            End If
            ' Removing the same index keeps the reinforcement stage list aligned with the trimmed
            ' arrays.
            Try
                SoilReinfStageParam.RemoveAt(MyN)
            Catch ex As Exception
                ' The list is rebuilt only when removal failed on an empty list, with IsActive's
                ' upper bound plus one default entries. A failed removal on a non-empty list
                ' leaves it unchanged.
                If SoilReinfStageParam.Count = 0 Then
                    Dim U As Integer = IsActive.GetUpperBound(0)
                    For m As Integer = 0 To U
                        SoilReinfStageParam.Add(New MOD_SoilReinforcement.SoilReinforcementStageParameters())

                    Next
                End If
            End Try
        End Sub

#Region "Slab on Soil"
        ''' <summary>
        ''' Returns a factor of 1 or more that grows linearly with the dimensionless
        ''' spring-to-stiffness ratio x1, and writes a text trace of the steps into TextCalc.
        ''' </summary>
        Function SlabStiffnessChangeForSubgradeReactionSprings(ByRef CE As MOD_ConcreteSections.ConcreteSection, ByRef Lassume As Double, ByRef Ksub As Double, ByRef MyI As MODprojectInfo.ProjectInformation, Optional ByRef TextCalc As String = "", Optional ByRef tempSpace As String = "") As Double
            'Lassume in meters
            'K in kPa = kN/m3 :
            Dim EA = CE.Return_Ixx(False, MyI) * CE.E * MyI.ConvEA / Me.S
            ' TextCalc is assigned, not appended, so any text the caller passed in is replaced.
            TextCalc = tempSpace & "* Adjust slab thickness for subgrade reaction, with a simplified approach from calibrated models:" & vbNewLine
            TextCalc &= tempSpace & "* Slab stiffness = " & Round(EA, MyI.RoundIX) & MyI.UnitI & "/" & MyI.UnitL & vbNewLine
            Dim L1 As Double = Lassume * MyI.ConvLD

            Dim K1 As Double = Ksub * MyI.ConvDX
            ' The 1.0E+15 scale brings x1 to a magnitude that suits the fitted coefficient below.
            Dim x1 As Double = (K1 / (L1 ^ 3 * EA)) * 1.0E+15


            TextCalc &= tempSpace & "* Length L= " & Round(L1, MyI.RoundDX) & MyI.UnitD & vbNewLine

            TextCalc &= tempSpace & "* Equivalent spring K= Ksub * " & Round(MyI.ConvDX, 4) & "= " & Round(Ksub, 3) & MyI.UnitF & "/" & MyI.UnitL & "3 x" & Round(MyI.ConvDX, 4) & "= " & Round(K1, 4) & vbNewLine
            TextCalc &= tempSpace & "*Dimensionless x1 = (K/(L^3 * EI)) *10^15 =" & Round(x1, 5) & vbNewLine
            ' Example: x1 = 10 gives 0.0263*10 + 1 = 1.263. When Ksub is 0, x1 is 0 and the ratio
            ' is exactly 1.
            Dim rat9 As Double = 0.0263 * x1 + 1

            Dim rat10 As Double = 1
            TextCalc &= tempSpace & "*Displacement reduction ratio ratY = 0.0263 x1 + 1 = " & Round(rat9, 4) & vbNewLine
            ' rat10 is initialised to 1 but always ends equal to rat9.
            rat10 = rat9


            SlabStiffnessChangeForSubgradeReactionSprings = rat10


        End Function

        ''' <summary>
        ''' If BaseSubgradeReaction equals 1, an averaged modulus is fetched from the design
        ''' section. Any other value is returned unchanged as the modulus itself.
        ''' </summary>
        Function ReturnBaseSubgradeModulus(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MySoils As List(Of MODsoils.Soil), ByRef Slabs() As MOD_ConcreteSections.ConcreteSection, ByRef Borings As List(Of MOD_BoringClass.Boring), ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            Dim myLf As Double = Lfree
            ' Example: Lfree = 10 and LuV = 4 with the custom option set give myLf = 8, so the
            ' averaging length L1 below is 6.
            If UseCustomUnbraced = True Then myLf = Min(myLf, LuV * 2)

            Dim MyV As Double = BaseSubgradeReaction
            If BaseSubgradeReaction = 1 Then
                ' The sampling point is the support's midpoint projected with Cos of the angle and
                ' uses the full Lfree, not the capped myLf.
                Dim XM As Double = X + Cos(RAD(Me.Angle)) * Lfree / 2
                Dim L1 As Double = myLf * 0.75
                Dim Aspace As Double = 1
                ' Unit systems above 1 halve the sampling spacing passed to the averaging routine.
                If DS.ProjectInfo.UnitSystem > 1 Then Aspace = 0.5
                MyV = DS.ReturnAverageSubgradeModulus(MyN, XM, L1, Aspace, MySoils, Slabs, Borings, P3)
            End If
            Return MyV
        End Function

        ''' <summary>
        ''' Deflection of a simply supported span loaded by end moments, using
        ''' M*L*x*(1-(x/L)^2)/(6*EI) for each end. At midspan each term becomes M*L^2/(16*EI).
        ''' </summary>
        Function BaseSlabDyWithEndMoments(ByRef xP As Double, ByRef L As Double, ByRef ML As Double, ByRef MR As Double, ByRef EIval As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double

            ' MR's term measures x from the left end at Me.X.
            Dim x1 As Double = xP - Me.X
            Dim y1 As Double = MR * L * (x1) * (1.0 - (x1 / L) ^ 2.0) / (6.0 * EIval)
            ' ML's term measures x from the right end at Me.X + L, which mirrors the formula.
            x1 = Me.X + L - xP
            Dim y2 As Double = ML * L * (x1) * (1.0 - (x1 / L) ^ 2.0) / (6.0 * EIval)
            Dim y As Double = y1 + y2
            ' ConvLD cubed converts the result to display length units.
            y *= MyI.ConvLD ^ 3
            Return y
        End Function

        ''' <summary>
        ''' EI per S, as in SlabStiffnessChangeForSubgradeReactionSprings. A positive
        ''' MomentEffective is read as a percentage, so 70 gives 0.7 EI, and zero or negative leaves
        ''' EI unreduced.
        ''' </summary>
        Function NL_SlabStiffness(ByRef CE As MOD_ConcreteSections.ConcreteSection, ByRef MyI As MODprojectInfo.ProjectInformation) As Double

            Dim EIval = CE.Return_Ixx(False, MyI) * CE.E * MyI.ConvEA / Me.S
            If MomentEffective > 0 Then EIval *= MomentEffective / 100
            Return EIval
        End Function
        Public Sub SetBaseSlabDisplacementsAllStages(ByRef CE As MOD_ConcreteSections.ConcreteSection, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MySoils As List(Of MODsoils.Soil), ByRef Slabs() As MOD_ConcreteSections.ConcreteSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            ' Stiffness and span do not depend on the stage, so they are computed once. The span
            ' is the full Lfree.
            Dim EIval = NL_SlabStiffness(CE, DS.ProjectInfo)
            Dim Lsup As Double = Lfree
            Dim kSub As Double
            ' Slab self-weight divided by S, matching the per-S stiffness.
            Dim myWbase As Double = (CE.GetWeight(DS.ProjectInfo, P3.Concrete, P3.Timber, P3.Steel, P3.RebarSteel)) / Me.S
            For k As Integer = 0 To Me.IsActive.GetUpperBound(0)
                ' Only stages that are both active and flagged to treat the slab as a plug get
                ' results. Other stages' results are left as they were.
                If Me.IsActive(k) = True And TreatSlabAsPlug(k) = True Then
                    'set values to results

                    SetBaseSlabDisplacementsStage(BaseSlabResults, BaseSlabResults.RES(k), EIval, ML(k), MR(k), Lsup, DS.ProjectInfo)
                    ' Pressures need the dz values just written, so displacements must come first.
                    ' The modulus is looked up per stage because the average can depend on k.
                    kSub = ReturnBaseSubgradeModulus(k, DS, MySoils, Slabs, P3.Borings, P3)
                    SetBaseSlabReactionPressuresStage(BaseSlabResults, BaseSlabResults.RES(k), kSub, DS.ProjectInfo)
                    ' Self-weight plus wL minus uBottom is added as a uniform value on top of the
                    ' spring pressures.
                    Dim NewReact As Double = myWbase + wL(k) - uBottom(k)
                    AddValueToBaseReaction(BaseSlabResults.RES(k), NewReact)
                End If
            Next
        End Sub
        Public Sub SetBaseSlabDisplacementsStage(ByRef B As MOD_BaseSlabResults.BaseSlabResults, ByRef R As MOD_BaseSlabResults.BaseSlabStageResults, ByRef EIval As Double, ByRef ML As Double, ByRef MR As Double, ByRef Lsup As Double, ByRef MyI As MODprojectInfo.ProjectInformation)
            ' One deflection per station of B.x. R.dz must be at least as long as B.x.
            For i As Integer = 0 To B.x.GetUpperBound(0)
                R.dz(i) = BaseSlabDyWithEndMoments(B.x(i), Lsup, ML, MR, EIval, MyI)
            Next
        End Sub
        Public Sub SetBaseSlabReactionPressuresStage(ByRef B As MOD_BaseSlabResults.BaseSlabResults, ByRef R As MOD_BaseSlabResults.BaseSlabStageResults, ByRef kSub As Double, ByRef MyI As MODprojectInfo.ProjectInformation)
            For i As Integer = 0 To B.x.GetUpperBound(0)
                ' Negative deflections are clamped to 0, so the springs carry compression only and
                ' uplift gives zero pressure.
                R.q(i) = Max(R.dz(i), 0) * kSub * MyI.ConvDX 'kN/m2
            Next
        End Sub

#End Region
    End Class
End Module
End Namespace
