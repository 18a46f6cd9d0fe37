' Moves staged wall analysis results into a wall's result arrays and checks concrete section
' capacity against them. Copy_Results_ToWall reads moment, shear and displacement arrays indexed
' (stage, node) with node elevations. It resizes the wall's arrays through
' RedimensionWallParameters while keeping MultL and MultR, and stores the results as (node,
' stage), either node for node or interpolated onto evenly spaced elevations.
' Concrete_Pile_Mcapacity builds one concrete section per diaphragm and derives allowable moments
' from each section's envelope. It then writes per-node utilisation for one stage into StressCheck
' and StressCheckM, and factored capacities into MultL and MultR.
Namespace DEEPEX2014
Partial Module MOD_Walls

    ''' <summary>
    ''' Stage count comes from Mtemp's first dimension, unless LimitNumberOfStages1 caps it at the
    ''' stage count already held in RES.M. Node count comes from Eltemp.
    ''' </summary>
    Public Sub Copy_Results_ToWall(ByRef MyW As MOD_WallResults.WallResults, ByRef Mtemp(,) As Double, ByRef Eltemp() As Double, ByRef VItemp(,) As Double, ByRef VJtemp(,) As Double, ByRef dxtemp(,) As Double, LimitNumberOfStages1 As Boolean, ByRef ST As List(Of MOD_StageClass.Stage), KeepNodesSame As Boolean, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer, ByRef Winst As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        '' needs to expand array
        '' and map moment etc...

        Dim ii As Integer = 0
        Dim kk As Double = 0
        Dim k As Integer
        Dim i As Integer
        ' k is an upper index, so k = 3 means stages 0 to 3.
        k = Mtemp.GetUpperBound(0)
        If LimitNumberOfStages1 = True Then
            k = Math.Min(MyW.RES.M.GetUpperBound(1), k)
        End If
        Dim jj As Integer = Eltemp.GetUpperBound(0)
        Dim ok As Boolean

        If KeepNodesSame = False Then

            Dim MTEPM(,) As Double
            ' MultL and MultR are set aside here, over node upper index jj, and restored after the
            ' resize so their values survive it.
            Mod_Math.Array_Copy(MyW.RES.MultL, MTEPM, jj)
            Dim DXTEPM(,) As Double
            Mod_Math.Array_Copy(MyW.RES.MultR, DXTEPM, jj)

            RedimensionWallParameters(MyW, k, DS, False, -1, Windex, Winst, P3)
            ReDim Preserve MyW.RES.EL(jj)
            ' ReDim without Preserve clears these arrays; MYY, VYI and VYJ are not filled by this
            ' method and stay zero.
            ReDim MyW.RES.M(jj, k)
            ReDim MyW.RES.MYY(jj, k)
            ReDim MyW.RES.VI(jj, k)
            ReDim MyW.RES.VJ(jj, k)
            ReDim MyW.RES.VYI(jj, k)
            ReDim MyW.RES.VYJ(jj, k)
            ReDim MyW.dx(jj, k)
            ReDim MyW.dz(jj, k)

            Mod_Math.Array_Copy(MTEPM, MyW.RES.MultL, jj)
            Mod_Math.Array_Copy(DXTEPM, MyW.RES.MultR, jj)

            For j = 0 To jj
                MyW.RES.EL(j) = Eltemp(j)
                For i = 0 To k
                    MyW.RES.M(j, i) = Mtemp(i, j)
                    MyW.RES.VI(j, i) = VItemp(i, j)
                    MyW.RES.VJ(j, i) = VJtemp(i, j)
                    MyW.dx(j, i) = dxtemp(i, j)
                    ' dz receives the same values as dx.
                    MyW.dz(j, i) = dxtemp(i, j)
                Next
            Next

        Else

            ' The node count comes from the wall itself, so source results at jj + 1 nodes are
            ' resampled onto W + 1 nodes.
            Dim W As Integer = MyW.Nd()

            Dim MTEPM(,) As Double
            Mod_Math.Array_Copy(MyW.RES.MultL, MTEPM, W)
            Dim DXTEPM(,) As Double
            Mod_Math.Array_Copy(MyW.RES.MultR, DXTEPM, W)

            RedimensionWallParameters(MyW, k, DS, False, -1, Windex, Winst, P3)

            ReDim Preserve MyW.RES.EL(W)
            ' Elevations are spread evenly from the first source elevation to the last: Eltemp(0)
            ' = 10, Eltemp(jj) = 0 and W = 4 give 10, 7.5, 5, 2.5, 0.
            Dim DelX As Double = Eltemp(0) - Eltemp(jj)
            For j = 0 To W
                MyW.RES.EL(j) = Eltemp(0) - DelX * j / W
            Next

            Mod_Math.Array_Copy(MTEPM, MyW.RES.MultL, W)
            Mod_Math.Array_Copy(DXTEPM, MyW.RES.MultR, W)

            ReDim MyW.RES.M(W, k)
            ReDim MyW.RES.MYY(W, k)
            ReDim MyW.RES.VI(W, k)
            ReDim MyW.RES.VJ(W, k)
            ReDim MyW.RES.VYI(W, k)
            ReDim MyW.RES.VYJ(W, k)
            ReDim MyW.dx(W, k)
            ReDim MyW.dz(W, k)

            ' Scratch columns, refilled for each stage from the (stage, node) inputs.
            Dim mt(jj), dx1(jj), VI1(jj), VJ(jj) As Double

            For i = 0 To k
                For j = 0 To jj
                    mt(j) = Mtemp(i, j)
                    dx1(j) = dxtemp(i, j)
                    VI1(j) = VItemp(i, j)
                    VJ(j) = VJtemp(i, j)
                Next
                ' ii restarts at 0 for each stage; after Find_VALatX, ii and ii + 1 are used as
                ' the source nodes bracketing the target elevation.
                ii = 0
                For j = 0 To W
                    ok = Mod_Math.Find_VALatX(Eltemp, mt, MyW.RES.EL(j), kk, ii)
                    ' When the lookup fails, the node keeps the zero left by the ReDim for that
                    ' stage.
                    If ok = True Then
                        MyW.RES.M(j, i) = kk
                        ' Shears and displacement are linearly interpolated between the same
                        ' bracketing nodes the moment lookup found.
                        kk = Mod_Math.Find_VALinBetweenX(MyW.RES.EL(j), Eltemp(ii), VI1(ii), Eltemp(ii + 1), VI1(ii + 1))
                        MyW.RES.VI(j, i) = kk
                        kk = Mod_Math.Find_VALinBetweenX(MyW.RES.EL(j), Eltemp(ii), VJ(ii), Eltemp(ii + 1), VJ(ii + 1))
                        MyW.RES.VJ(j, i) = kk

                        kk = Mod_Math.Find_VALinBetweenX(MyW.RES.EL(j), Eltemp(ii), dx1(ii), Eltemp(ii + 1), dx1(ii + 1))
                        MyW.dx(j, i) = kk
                        MyW.dz(j, i) = kk
                    End If
                Next
                ' Called once per stage after that stage's values are filled; any exception is
                ' swallowed so the remaining stages are still copied.
                Try
                    DS.WallElements(0).DeactivateBaseWallSTRaboveCurrentWallTop(i, MyW, DS.WallElements, Windex)
                Catch ex As Exception

                End Try
            Next

        End If

    End Sub


    ''' <summary>
    ''' Works on stage MyN only, with MyP as the axial load at each node. Each node picks its
    ''' section through SlabIndex, and nodes flagged by DoNotUseBaseWall are skipped and left
    ''' untouched.
    ''' </summary>
    Public Sub Concrete_Pile_Mcapacity(MyN As Integer, ByRef MyW As MOD_WallTemplate.WallBeamResults, MyP As Double(), ByRef MCONC() As MOD_Materials.StructuralMaterial, ByRef MREB() As MOD_Materials.StructuralMaterial, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef CC As MOD_ConcreteCode.ConcreteCode, ByRef FS As Double, ByRef MyWsec As Wall, ByRef PHI_GFRP As Double, ByRef IsSLS As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation)

        '' limits bending moment... 
        ''

        Dim RCS As New MOD_RCsolver_Calculations.RCsolver
        Dim ind As Integer = DS.ConcCodeIndex
        Dim codeindex As Integer

        ' codeindex is 2 for ACI and 0 for EC2; CSA and any other code leave it at its default of
        ' 0.
        If (CC.IsACI() = True) Then
            codeindex = 2
        ElseIf (CC.IsEC2() = True) Then
            codeindex = 0
        ElseIf (CC.IsCSA() = True) Then
        End If
        RCS.Code_Selected = codeindex
        RCS.CurrentConcreteCode = ind

        ' One concrete section per diaphragm entry; W is an upper index.
        Dim W As Integer = MyWsec.Diaphragm.GetUpperBound(0)
        Dim MyCSec(W) As MOD_ConcreteSections.ConcreteSection
        Dim MyCDetSec(W) As MOD_ConcreteDetailSection.ConcreteDetailedSection
        Dim ConcreteMM(W) As Double
        Dim ConcreteMI(W) As Double

        Dim Wclassidx As Integer = 4
        If (MyWsec.WallTypeClassIndex = 40) Then
            Wclassidx = 0
        End If

        Dim ok As Boolean
        Dim MM, MI, Pm, Mm1, Ma, Ma1 As Double
        Dim df As Double

        Set_Dummy_ConcreteSectionsFromWall(RCS, MyWsec, MyCSec, ind, False, Wclassidx, False, MyI)

        For i = 0 To W

            MyCDetSec(i) = New MOD_ConcreteDetailSection.ConcreteDetailedSection
            ' Each detailed section generates its interaction envelope, which is copied back onto
            ' the plain section so the allowable-moment lookups below read it. ConcreteMM and
            ' ConcreteMI are the allowable moments at zero axial load.
            MyCDetSec(i).SetFromConcreteSection(MyCSec(i), 0, True, True, True, 0, True, 1, MCONC, MREB, MyI)
            MyCDetSec(i).GenerateEnvelope(MREB, MCONC, MyCSec(i), MOD_Concrete.ConcreteCodes(ind), PHI_GFRP, MyI, False, False, 0)
            Mod_Math.Array_Copy(MyCDetSec(i).Menv, MyCSec(i).Menv, -1)
            Mod_Math.Array_Copy(MyCDetSec(i).Nenv, MyCSec(i).Nenv, -1)

            Call MOD_Slabs.DetermineAllowableMomentsFromEnvelope(MyCSec(i), ConcreteMM(i), ConcreteMI(i), 0, True)

        Next


        Dim MYDCbase() As Double = New Double(W) {}
        ' Only the GFRP ultimate case computes the cracking-based minimum moments and sets ok,
        ' which selects the second branch; otherwise ok keeps its default False.
        If (MyWsec.UseGFRP = True) And (IsSLS = False) Then

            For i = 0 To W
                MYDCbase(i) = MOD_GRPD_Design_Codes.GFRP_DesignCode.AASHTO_MinFactoredMoment_FromConcCracking(MCONC, MyCSec(i), DS.ProjectInfo, 0)
            Next
            ok = True

        End If


        If ok = False Then

            For i = 0 To MyW.Nd()

                If MyW.DoNotUseBaseWall(i, MyN) = True Then
                    Continue For
                End If
                MM = ConcreteMM(MyW.SlabIndex(i))
                MI = ConcreteMI(MyW.SlabIndex(i))

                ' Pure-bending check first; when axial load is present it is replaced below by
                ' checks at that axial load.
                MyW.StressCheckM(i, MyN) = WALL_STR_CHECK(MyW.M(i, MyN), MM, MI, FS)
                MyW.StressCheck(i, MyN) = MyW.StressCheckM(i, MyN)

                If (MyP(i) <> 0) Then

                    ' MM and MI are overwritten with the allowable moments at axial load MyP(i),
                    ' and these values also feed MultL and MultR below.
                    MOD_Slabs.DetermineAllowableMomentsFromEnvelope(MyCSec(MyW.SlabIndex(i)), MM, MI, MyP(i), True)
                    If Not (MyW.M(i, MyN) = 0) Then
                        df = WALL_STR_CHECK(MyW.M(i, MyN), MM, MM, FS)
                        MyW.StressCheckM(i, MyN) = df
                        MyCSec(W).DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(MyCSec(MyW.SlabIndex(i)), Pm, Mm1, Ma, Ma1, MyW.M(i, MyN), MyP(i), False)

                        Dim FAx As Double
                        Try
                            ' Ratio of the load vector's length to the envelope point's length,
                            ' times FS: M = 30, P = 40, Pm = 80, Mm1 = 60 and FS = 1.5 give 1.5 ×
                            ' 50 / 100 = 0.75. StressCheck keeps the larger of this and the moment
                            ' ratio.
                            FAx = FS * Math.Sqrt((MyW.M(i, MyN) ^ 2) + (MyP(i) ^ 2)) / (Math.Sqrt((Pm ^ 2) + (Mm1 ^ 2)))
                        Catch ex As Exception
                            FAx = 100
                        End Try
                        MyW.StressCheck(i, MyN) = Math.Max(MyW.StressCheckM(i, MyN), FAx)
                    Else
                        MyW.StressCheckM(i, MyN) = 0
                        MyCSec(W).DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(MyCSec(MyW.SlabIndex(i)), Pm, Mm1, Ma, Ma1, MyW.M(i, MyN), MyP(i), False)
                        ' With zero moment the axial ratio alone governs: P = 40, Pm = 80 and FS =
                        ' 1.5 give 0.75.
                        Dim FAx As Double = FS * Math.Abs(MyP(i) / Pm)
                        MyW.StressCheck(i, MyN) = Math.Max(MyW.StressCheckM(i, MyN), FAx)
                    End If
                End If


                ' With user rebars the two faces use MM and MI; otherwise both faces take MM.
                If (MyCSec(MyW.SlabIndex(i)).UseUserRebars = True) Then
                    MyW.MultR(i, MyN) = MM / FS
                    MyW.MultL(i, MyN) = MI / FS
                Else
                    MyW.MultR(i, MyN) = MM / FS
                    MyW.MultL(i, MyN) = MM / FS
                End If
            Next

        Else

            For i = 0 To MyW.Nd()

                Dim FSX As Double = FS

                If (MyW.DoNotUseBaseWall(i, MyN) = True) Then
                    Continue For
                End If

                MM = ConcreteMM(MyW.SlabIndex(i))
                MI = ConcreteMI(MyW.SlabIndex(i))
                ' Same rule as for MultL and MultR: the second allowable moment is used only with
                ' user rebars.
                If (MyCSec(MyW.SlabIndex(i)).UseUserRebars = True) Then
                    MyW.StressCheckM(i, MyN) = WALL_STR_CHECK(MyW.M(i, MyN), MM, MI, FSX)
                Else
                    MyW.StressCheckM(i, MyN) = WALL_STR_CHECK(MyW.M(i, MyN), MM, MM, FSX)
                End If

                MyW.StressCheck(i, MyN) = MyW.StressCheckM(i, MyN)

                If (MyP(i) <> 0) Then

                    MOD_Slabs.DetermineAllowableMomentsFromEnvelope(MyCSec(MyW.SlabIndex(i)), MM, MI, MyP(i), True)
                    df = WALL_STR_CHECK(MyW.M(i, MyN), MM, If(MyCSec(MyW.SlabIndex(i)).UseUserRebars, MI, MM), FSX)
                    MyW.StressCheckM(i, MyN) = df
                    MyCSec(W).DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(MyCSec(MyW.SlabIndex(i)), Pm, Mm1, Ma, Ma1, MyW.M(i, MyN), MyP(i), False)

                    Dim FAx As Double
                    Try
                        ' Elliptical interaction of the two ratios: M = 30, Mm1 = 60, P = 40, Pm =
                        ' 80 and FS = 1.5 give 1.5 × √0.5 ≈ 1.06.
                        FAx = FS * Math.Sqrt(((MyW.M(i, MyN) / Mm1) ^ 2) + ((MyP(i) / Pm) ^ 2))
                    Catch ex As Exception
                        FAx = 100
                    End Try
                    ' A NaN, as from 0/0 when a load and its capacity are both zero, is reported
                    ' as 100.
                    If Double.IsNaN(FAx) Then
                        FAx = 100
                    End If
                    MyW.StressCheck(i, MyN) = Math.Max(MyW.StressCheckM(i, MyN), FAx)

                End If

                Dim D1 As Double

                If (MyCSec(MyW.SlabIndex(i)).UseUserRebars = True) Then
                    MyW.MultR(i, MyN) = MM / FSX
                    MyW.MultL(i, MyN) = MI / FSX
                Else
                    MyW.MultR(i, MyN) = MM / FSX
                    MyW.MultL(i, MyN) = MM / FSX
                End If

                ' MultL and MultR hold this pass's capacities, already divided by FS. The limit is
                ' the smaller of the cracking-based minimum moment and that capacity.
                If Math.Abs(MyW.M(i, MyN)) > Math.Min(MYDCbase(MyW.SlabIndex(i)), MyW.MultL(i, MyN)) Then
                    ' Reached only when the moment exceeds the limit, so D1 > 1: |M| = 110 with
                    ' MYDCbase = 120 and MultL = 100 gives 1.1.
                    D1 = Math.Abs(MyW.M(i, MyN)) / Math.Min(MYDCbase(MyW.SlabIndex(i)), MyW.MultL(i, MyN))

                    If Double.IsNaN(D1) Then
                        D1 = 100
                    End If

                    MyW.StressCheck(i, MyN) = Math.Max(MyW.StressCheck(i, MyN), D1)
                    MyW.StressCheckM(i, MyN) = D1
                End If
                ' The right-face check runs second, so when both faces exceed, StressCheckM ends
                ' with the right-face ratio while StressCheck keeps the largest value seen.
                If Math.Abs(MyW.M(i, MyN)) > Math.Min(MYDCbase(MyW.SlabIndex(i)), MyW.MultR(i, MyN)) Then
                    D1 = Math.Abs(MyW.M(i, MyN)) / Math.Min(MYDCbase(MyW.SlabIndex(i)), MyW.MultR(i, MyN))

                    If Double.IsNaN(D1) Then
                        D1 = 100
                    End If

                    MyW.StressCheck(i, MyN) = Math.Max(MyW.StressCheck(i, MyN), D1)
                    MyW.StressCheckM(i, MyN) = D1
                End If

            Next

        End If

    End Sub

End Module
End Namespace
