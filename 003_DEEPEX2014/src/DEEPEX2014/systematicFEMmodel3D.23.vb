' Collects stage-by-stage displacements from the 3D soil model for buildings, utility lines and
' extruded structures, and makes them relative to a base stage. It also samples values from tunnel
' linings at test points, writes one parameter line per soil for three constitutive models, and
' links FEslab3D items into rings. LoadDisplacementsForDamageAssesments must run first:
' SetDamageAssementResults builds the empty result containers that the stage readers then fill.
' The base-stage resets then subtract the first active stage from every later stage, and strains
' are recomputed from the shifted values.
Option Strict Off
Option Explicit On 
Imports TopoMarkMapProjections
Imports System.Linq
Imports DEEPEX2014

Imports System.Collections.Generic
Imports Networker

Namespace DEEPEX2014
Partial Public Class systematicFEMmodel3D



    ''' <summary>
    ''' Samples the module-level test point lists once for each of six result type codes; each call
    ''' returns one value per test point.
    ''' </summary>
    Public Sub GetTunnelResults(ByRef stg As Integer)


        Dim DisV As Double()
        DisV = GetTunnelResults(testx, testy, testz, 0)
        Dim DisH As Double()
        DisH = GetTunnelResults(testx, testy, testz, 2)


        Dim DisV_diff As Double()
        DisV_diff = GetTunnelResults(testx, testy, testz, 3)
        Dim DisH_diff As Double()
        DisH_diff = GetTunnelResults(testx, testy, testz, 5)

        Dim StressV As Double()
        StressV = GetTunnelResults(testx, testy, testz, 10)
        Dim StressH As Double()
        StressH = GetTunnelResults(testx, testy, testz, 12)

    End Sub
    'generating results
    Public Function GetTunnelResults(ByRef xp As List(Of Double), ByRef yp As List(Of Double), ByRef zp As List(Of Double),
                                     ByRef ResultType As Integer) As Double()

        ' One slot per point in xp, so yp and zp must hold at least xp.Count entries. A point that
        ' lies in no lining keeps the Double default of 0.
        Dim newR(xp.Count - 1) As Double
        For i = 0 To xp.Count - 1
            For j = 0 To TunnelLinings.Count - 1
                ' Only the first lining whose perimeter contains the point supplies its value;
                ' later linings that also contain it are skipped by Exit For.
                If TunnelLinings(j).withinperimeter(xp(i), yp(i), zp(i)) = True Then
                    newR(i) = TunnelLinings(j).getslabValue(ResultType, xp(i), yp(i), zp(i))
                    Exit For
                End If
            Next
        Next
        Return newR
    End Function

    Friend Sub LoadDisplacementsForDamageAssesments()    'get the displacements caused by the retaining walls, deeed as deformations

        ' The upper bound, not the count, so the stage loop below runs 0 to nST inclusive.
        Dim nST As Integer = Me.IsCalculated.GetUpperBound(0)

        project.LineDisplacementResults = New List(Of LineResults3d)
        ' Clears and rebuilds the per-building, per-utility and per-structure result containers
        ' that the readers below fill stage by stage.
        SetDamageAssementResults(project, nST)

        'later, if 3 points are within one element, there is a possibility to use a nonlinear interpolation.
        Dim newsoils As New List(Of FEquadTetrahedral3D)
        ' The soil elements are copied once, and the same copies are passed to every stage and
        ' every reader below.
        For j = 0 To soilElements.Count - 1
            newsoils.Add(soilElements(j).copyme())
        Next

        For iST = 0 To nST
            If Me.IsCalculated(iST) Then
                ReadSoilDisplacementsToUtilityLinesExternal(iST, newsoils)
                ReadLineResults3D(iST, newsoils)
                'handle buildings
                For Each mybuilding In project.Buildings
                    If mybuilding.DamageAnalysisMode >= 3 Then
                        Dim bldSTIX = mybuilding.IsActive.GetUpperBound(0)
                        ' Clamps the stage index to the building's own activity array. For
                        ' example, if IsActive runs 0 to 4 and iST is 6, stage 4's flag is used.
                        Dim BSTidx = Math.Min(bldSTIX, iST)
                        If mybuilding.IsActive(BSTidx) Then
                            GetDdisplacement_BuildingWallResults(mybuilding, iST, newsoils)
                        End If
                    End If
                Next

                'handle extruded structures
                For Each es In project.ExtrudedStructures
                    If es.DamageAnalysisMode >= 3 Then
                        ' Unlike buildings, IsActive is indexed by iST directly, so each extruded
                        ' structure's array must reach nST.
                        If es.IsActive(iST) Then
                            ' A failure for one structure is swallowed, so the remaining
                            ' structures and stages are still processed.
                            Try
                                GetDdisplacement_ExtrudedStructureWallResults(es, iST, newsoils)
                            Catch ex As Exception
                            End Try
                        End If

                    End If
                Next

            Else
                'do nothing
            End If
        Next
    End Sub
    Public Sub SetStrainsFEM3DallBuildings(ByRef L As List(Of Building), ByRef IsCalc As Boolean())
        For Each b In L
            ' Only buildings with damage mode 3 or higher get strains. An exception for one
            ' building is swallowed, so the others still run.
            If b.DamageAnalysisMode >= 3 Then
                Try
                    SetupStrainsFEM3DfromBaseStage(b, IsCalc)
                Catch ex As Exception

                End Try
            End If
        Next

    End Sub
    Public Sub SetupStrainsFEM3DfromBaseStage(ByRef b As Building, ByRef IsCalc As Boolean())

        ' The base stage is the first stage in which the building is active; it stays 0 when the
        ' building is never active.
        Dim iBase As Integer = 0
        For i = 0 To b.IsActive.GetUpperBound(0)
            If b.IsActive(i) Then
                iBase = i
                Exit For
            End If
        Next

        For Each w In b.WallDamageResults
            ' Displacements are made relative to the base stage before strains are derived, so the
            ' strains reflect movement since the building first became active.
            ResetBuildingWallDisplacementsForBasestage(w.RES, iBase)
            For stp = 0 To w.RES.Count - 1
                ' IsCalc is indexed by the position in RES, so it needs at least RES.Count
                ' entries; stages that were not calculated keep their old strains.
                If IsCalc(stp) Then
                    w.SetUpShearStrainsEtc(w.RES(stp), w.Lwall, True)
                End If

            Next

        Next

    End Sub
    Public Sub ResetBuildingWallDisplacementsForBasestage(ByRef L As List(Of BuildingWallStageSettlement), ByRef iBase As Integer)

        ' Every non-base stage is shifted first, while the base values are still intact. Zeroing
        ' the base first would make the later subtractions remove nothing.
        For i = 0 To L.Count - 1
            If i <> iBase Then
                ' The bound comes from stage i's arrays, so the base stage's MyDH, MyDX, MyDY and
                ' MyDZ must be at least that long.
                For j = 0 To L(i).MyDH.GetUpperBound(0)
                    L(i).MyDH(j) += -L(iBase).MyDH(j)
                    L(i).MyDX(j) += -L(iBase).MyDX(j)
                    L(i).MyDY(j) += -L(iBase).MyDY(j)
                    L(i).MyDZ(j) += -L(iBase).MyDZ(j)
                Next

            End If
        Next
        Dim bID As Integer = iBase
        ' Subtracting the base from itself zeroes it. For example, base MyDH(j) = -5 and stage
        ' MyDH(j) = -12 become 0 and -7.
        For j = 0 To L(bID).MyDH.GetUpperBound(0)
            L(bID).MyDH(j) += -L(iBase).MyDH(j)
            L(bID).MyDX(j) += -L(iBase).MyDX(j)
            L(bID).MyDY(j) += -L(iBase).MyDY(j)
            L(bID).MyDZ(j) += -L(iBase).MyDZ(j)
        Next


    End Sub

    Public Sub SetDamageAssementResults(ByRef p3 As Project3D_Deep, ByRef nST As Integer)
        'handle buildings
        Try
            ' A fresh calculator receives a copy of the damage methods list from
            ' BuildingDamageCalc, so the items are shared but the list itself is not.
            Dim myDamageCalc As New BuildingDamageCalculator
            myDamageCalc.DamageMethods.Clear()
            myDamageCalc.DamageMethods.AddRange(BuildingDamageCalc.DamageMethods)

            For Each b In p3.Buildings
                ' Results are cleared for every building, including those with mode 0, which are
                ' then left with no wall results.
                b.WallDamageResults.Clear()
                If b.DamageAnalysisMode > 0 Then
                    myDamageCalc.SetWallDamageResultsForBuilding(b, b.WallDamageResults, nST, True)
                End If
            Next

            'handle utilities
            For Each u In p3.UtilityLines
                ' Only utilities with ExamineDisplacements above 0 get line item results.
                If u.ExamineDisplacements > 0 Then
                    UtilityDamageCalculator.GenerateLineItemResultsForOneUtility(p3, u, nST)
                End If
            Next
            'handle extruded structures, and set damage assesments.
            Dim id As Integer = -1
            For Each es In p3.ExtrudedStructures
                ' id counts every extruded structure in list order, including those skipped for
                ' mode 0, so it matches the structure's position in ExtrudedStructures.
                id += 1
                If es.DamageAnalysisMode > 0 Then
                    myDamageCalc.SetWallDamageResultsForExtrudedStructure(es, es.WallDamageResults, nST, id)
                End If
            Next

        Catch ex As Exception
            ' Any exception stops the remaining buildings, utilities and structures and is
            ' reported in a message box instead of being rethrown.
            MsgBox(ex.ToString, , MyProgName & ":  Error in damage assesment")
        End Try
    End Sub

    Public Sub ResetUtilityDisplacemenstForInitialStage(ByRef P3 As Project3D_Deep, ByRef IsCalc As Boolean())
        Dim MaxStages As Integer = P3.MaxNumberOfStages()
        For Each d In P3.LineDisplacementResults
            ' Each line result is matched to its utility through TAG_OWNER; results with no
            ' matching utility are left untouched.
            Dim U As SubwayAlignment = SubwayAlignment.ReturnFromTag(P3.UtilityLines, d.TAG_OWNER)
            If U Is Nothing = False Then
                ' The base is the utility's first active stage. A negative value or an
                ' uncalculated base stage leaves the whole line result unchanged.
                Dim iBase As Integer = U.StageManager.GetFirstActiveStage(MaxStages)
                If iBase >= 0 Then
                    If IsCalc(iBase) Then
                        ' Runs 0 to MaxStages inclusive, so both IsCalc and d.RES need MaxStages +
                        ' 1 entries.
                        For stp = 0 To MaxStages
                            If U.StageManager.IsActive(stp) Then
                                If stp <> iBase Then
                                    If IsCalc(stp) Then
                                        ' Points are matched by index, so each stage must have no
                                        ' more points than the base stage.
                                        For ipoint = 0 To d.RES(stp).RES.Count - 1
                                            d.RES(stp).RES(ipoint).Displacement.X += -d.RES(iBase).RES(ipoint).Displacement.X
                                            d.RES(stp).RES(ipoint).Displacement.Y += -d.RES(iBase).RES(ipoint).Displacement.Y
                                            d.RES(stp).RES(ipoint).Displacement.Z += -d.RES(iBase).RES(ipoint).Displacement.Z
                                            ' The planar and spatial magnitudes are shifted by
                                            ' plain subtraction like the components, not
                                            ' recomputed from the shifted vector.
                                            d.RES(stp).RES(ipoint).Dxy += -d.RES(iBase).RES(ipoint).Dxy
                                            d.RES(stp).RES(ipoint).Dxyz += -d.RES(iBase).RES(ipoint).Dxyz
                                        Next

                                    End If
                                End If
                            End If
                        Next

                        ' The base is zeroed only after all other stages have been shifted by its
                        ' original values.
                        d.RES(iBase).ResetDisplacementsToZero()
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes one line: keyword, soil index i, the parameter string, then the drainage word, with
    ''' Kw appended only in the undrained cases. For UnDrainedType 1 the undrained strength replaces
    ''' c and friction; for type 0 the drained strength values are kept; any other type writes
    ''' nothing.
    ''' </summary>
    Public Shared Sub HandleBoundingSurfaceModel(ByVal i As Integer, ByVal id As Integer, outputfile As System.IO.StreamWriter,
                                                  ByVal Kw As Double, ByRef mysoil As MODsoils.Soil)

        If mysoil.IsUndrained Then
            If mysoil.UnDrainedType = 1 Then
                outputfile.WriteLine("BoundingSurfaceOpt " & i & " " & FormatBSParameters(mysoil, True, True) & " undrained " & Kw)
            ElseIf mysoil.UnDrainedType = 0 Then
                outputfile.WriteLine("BoundingSurfaceOpt " & i & " " & FormatBSParameters(mysoil, True, False) & " undrained " & Kw)
                'there is a potential to set an option here as well
            End If
        Else
            outputfile.WriteLine("BoundingSurfaceOpt " & i & " " & FormatBSParameters(mysoil, False, False) & " drained ")
        End If
    End Sub
    ''' <summary>
    ''' Same branching as HandleBoundingSurfaceModel, with the NorSand keyword and the NorSand
    ''' parameter string.
    ''' </summary>
    Public Shared Sub HandleNorSandModel(ByVal i As Integer, ByVal id As Integer, outputfile As System.IO.StreamWriter,
                                                  ByVal Kw As Double, ByRef mysoil As MODsoils.Soil)
        If mysoil.IsUndrained Then
            If mysoil.UnDrainedType = 1 Then
                outputfile.WriteLine("NorSandOpt " & i & " " & FormatNSParameters(mysoil, True, True) & " undrained " & Kw)
            ElseIf mysoil.UnDrainedType = 0 Then
                outputfile.WriteLine("NorSandOpt " & i & " " & FormatNSParameters(mysoil, True, False) & " undrained " & Kw)
                'there is a potential to set an option here as well
            End If
        Else
            outputfile.WriteLine("NorSandOpt " & i & " " & FormatNSParameters(mysoil, False, False) & " drained ")
        End If
    End Sub
    ''' <summary>
    ''' Same branching as HandleBoundingSurfaceModel, with the combined keyword and a parameter
    ''' string that carries both parameter sets.
    ''' </summary>
    Public Shared Sub HandleCombinedModel(ByVal i As Integer, ByVal id As Integer, outputfile As System.IO.StreamWriter,
                                                  ByVal Kw As Double, ByRef mysoil As MODsoils.Soil)
        If mysoil.IsUndrained Then
            If mysoil.UnDrainedType = 1 Then
                outputfile.WriteLine("CombinedBSNSOpt " & i & " " & FormatCombinedParameters(mysoil, True, True) & " undrained " & Kw)
            ElseIf mysoil.UnDrainedType = 0 Then
                outputfile.WriteLine("CombinedBSNSOpt " & i & " " & FormatCombinedParameters(mysoil, True, False) & " undrained " & Kw)
            End If
        Else
            outputfile.WriteLine("CombinedBSNSOpt " & i & " " & FormatCombinedParameters(mysoil, False, False) & " drained ")
        End If

    End Sub

    ''' <summary>
    ''' Builds 14 space-separated values in this order: E, nu, pref, c, phi, psi, Mcs, lambda,
    ''' Gamma, R, N, kappa, kd and the material id. The id is written unformatted.
    ''' </summary>
    Public Shared Function FormatBSParameters(ByVal soil As MODsoils.Soil, ByVal isUndrained As Boolean, ByVal useSu As Boolean) As String
        Dim tp As MOD_TailingsSoilModels.TailingsParameters = soil.TailingValues
        Dim uc As Double = 1.0
        Dim _E As Double = soil.E
        Dim nu As Double
        ' Poisson's ratio is capped at 0.495, so a tailings value of 0.5 is written as 0.495.
        nu = Math.Min(0.495, tp.nu_bs)

        Dim pref As Double = soil.Pref
        Dim _c As Double
        Dim _phi As Double
        ' The dilation angle is raised to at least 5 and then capped at the friction angle. yAngle
        ' 2 with FR 30 gives 5, yAngle 35 with FR 30 gives 30, and FR 3 gives 3.
        Dim _psi As Double = Math.Min(Math.Max(5.0, soil.yAngle), soil.FR)
        ' The undrained strength path applies only when useSu is set. Undrained without Su writes
        ' the same c and friction as the drained case.
        If isUndrained AndAlso useSu Then
            _c = soil.Su * uc
            ' With Su in place of c, friction and dilation drop to 0.1 rather than exactly zero.
            _phi = 0.1
            _psi = 0.1
        Else
            _c = soil.c * uc
            _phi = soil.FR

        End If

        Dim Mcs As Double = tp.mcs
        Dim lambda As Double = tp.lambda
        Dim Gamma As Double = tp.Gamma
        Dim r As Double = tp.R
        Dim n As Double = tp.N

        Dim kappa As Double = tp.kappa
        Dim kd As Double = tp.kd
        Dim mat As Integer = tp.MaterialID
        Return String.Format("{0:F1} {1:F3} {2:F1} {3:F3} {4:F2} {5:F2} {6:F3} {7:F4} {8:F3} {9:F1} {10:F1} {11:F4} {12:F2} {13}",
                             _E, nu, pref, _c, _phi, _psi, Mcs, lambda, Gamma, r, n, kappa, kd, mat)
    End Function

    ''' <summary>
    ''' Builds 15 values: E, nu, pref, c, phi, psi, Mcs, lambda, Gamma, N_ns, chi, Ha, Hb, G1 and
    ''' Gexp. Strength handling matches FormatBSParameters.
    ''' </summary>
    Public Shared Function FormatNSParameters(ByVal soil As MODsoils.Soil, ByVal isUndrained As Boolean, ByVal useSu As Boolean) As String
        Dim tp As MOD_TailingsSoilModels.TailingsParameters = soil.TailingValues
        Dim uc As Double = 1.0
        Dim _E As Double = soil.E
        Dim nu As Double
        ' Uses the NorSand Poisson's ratio, with the same 0.495 cap.
        nu = Math.Min(0.495, tp.nu_ns)

        Dim pref As Double = soil.Pref
        Dim _c As Double
        Dim _phi As Double
        Dim _psi As Double = Math.Min(Math.Max(5.0, soil.yAngle), soil.FR)
        If isUndrained AndAlso useSu Then
            _c = soil.Su * uc
            _phi = 0.1
            _psi = 0.1
        Else
            _c = soil.c * uc
            _phi = soil.FR

        End If

        Dim Mcs As Double = tp.mcs
        Dim lambda As Double = tp.lambda
        Dim Gamma As Double = tp.Gamma
        Dim ns As Double = tp.N_ns
        Dim chi As Double = tp.chi

        Dim Ha As Double = tp.Ha
        Dim Hb As Double = tp.Hb
        Dim g1 As Double = tp.G1
        Dim Gexp As Double = tp.Gexp

        Return String.Format("{0:F1} {1:F3} {2:F1} {3:F3} {4:F2} {5:F2} {6:F3} {7:F4} {8:F3} {9:F2} {10:F1} {11:F1} {12:F1} {13:F1} {14:F2}",
                             _E, nu, pref, _c, _phi, _psi, Mcs, lambda, Gamma, ns, chi, Ha, Hb, g1, Gexp)
    End Function
    ''' <summary>
    ''' Builds 21 values: E, both Poisson's ratios, then pref, c, phi, psi, Mcs, lambda, Gamma, R,
    ''' N, kappa, kd, the material id, and the five NorSand terms. The order differs from the two
    ''' single-model strings.
    ''' </summary>
    Public Shared Function FormatCombinedParameters(ByVal soil As MODsoils.Soil, ByVal isUndrained As Boolean, ByVal useSu As Boolean) As String

        Dim tp As MOD_TailingsSoilModels.TailingsParameters = soil.TailingValues
        Dim uc As Double = 1.0
        Dim _E As Double = soil.E
        ' Both ratios are capped separately at 0.495.
        Dim nu_BS, nu_NS As Double
        nu_BS = Math.Min(0.495, tp.nu_bs)
        nu_NS = Math.Min(0.495, tp.nu_ns)

        Dim pref As Double = soil.Pref
        Dim _c As Double
        Dim _phi As Double
        Dim _psi As Double = Math.Min(Math.Max(5.0, soil.yAngle), soil.FR)
        If isUndrained AndAlso useSu Then
            _c = soil.Su * uc
            _phi = 0.1
            _psi = 0.1
        Else
            _c = soil.c * uc
            _phi = soil.FR

        End If

        Dim Mcs As Double = tp.mcs
        Dim lambda As Double = tp.lambda
        Dim Gamma As Double = tp.Gamma
        Dim r As Double = tp.R
        Dim n As Double = tp.N

        Dim kappa As Double = tp.kappa
        Dim kd As Double = tp.kd
        Dim mat As Integer = tp.MaterialID

        Dim ns As Double = tp.N_ns
        Dim chi As Double = tp.chi

        Dim Ha As Double = tp.Ha
        Dim Hb As Double = tp.Hb
        Dim g1 As Double = tp.G1
        Dim Gexp As Double = tp.Gexp

        Return String.Format("{0:F1} {1:F3} {2:F3} {3:F1} {4:F3} {5:F2} {6:F2} {7:F3} {8:F4} {9:F3} {10:F1} {11:F1} {12:F4} {13:F2} {14} {15:F2} {16:F1} {17:F1} {18:F1} {19:F1} {20:F2}",
                             _E, nu_BS, nu_NS, pref, _c, _phi, _psi, Mcs, lambda, Gamma, r, n, kappa, kd, mat, ns, chi, Ha, Hb, g1, Gexp)
    End Function
    ''' <summary>
    ''' Holds an ordered list of slabs; the position in Items defines which slabs become neighbours
    ''' when connections are added.
    ''' </summary>
    Public Class FESlabCollection

        Public Items As List(Of FEslab3D)
        Public Sub New()
            Items = New List(Of FEslab3D)
        End Sub
        Public Sub AddConnectionsFromStartToClose(Optional ConnectEndToStart As Boolean = True,
                                                  Optional StartItem As Integer = 0,
                                                  Optional ExamineConnectionsToExisting As Boolean = False)
            ' The same fixed value is passed for all six trailing arguments of every connection
            ' made in this method.
            Dim lim As Double = 9 * 10 ^ 7
            Dim lastitem As Integer = Items.Count - 1
            ' Links each slab from StartItem to the next one, so n items give n - 1 - StartItem
            ' links.
            For iSL = StartItem To Items.Count - 2

                Items(iSL).addSlabToSlabConnection(Items(iSL + 1).tag, 2, 9 * 10 ^ 7, 9 * 10 ^ 7, 9 * 10 ^ 7, lim, lim, lim)
                'e1,e2,s1,s2,s3,s4,s5,s6
            Next
            If ConnectEndToStart Then
                ' Closes the ring by linking the last item back to Items(0). This needs at least
                ' one item, since lastitem is -1 for an empty list.
                Items(lastitem).addSlabToSlabConnection(Items(0).tag, 2, 9 * 10 ^ 7, 9 * 10 ^ 7, 9 * 10 ^ 7, lim, lim, lim)

            End If
            If ConnectEndToStart = False Then
                ' New slabs were appended from StartItem on. Existing slabs 0 to StartItem - 1
                ' that share two nodes get linked to Items(StartItem), and to the last item when it
                ' is another one.
                If ExamineConnectionsToExisting = False And StartItem > 0 Then
                    'a fast way to connect to existing, only do one way is possible for now.

                    If StartItem = Items.Count - 1 Then  'the first also and the last also is included in the existing list
                        For Each iSelect In FEslabConnectedIndexes(StartItem, 0, StartItem - 1)
                            Items(StartItem).addSlabToSlabConnection(Items(iSelect).tag, 2, 9 * 10 ^ 7, 9 * 10 ^ 7, 9 * 10 ^ 7, lim, lim, lim)
                        Next
                    Else
                        'the first is in the existing list, but not the last one
                        For Each iSelect In FEslabConnectedIndexes(StartItem, 0, StartItem - 1)
                            Items(StartItem).addSlabToSlabConnection(Items(iSelect).tag, 2, 9 * 10 ^ 7, 9 * 10 ^ 7, 9 * 10 ^ 7, lim, lim, lim)
                        Next
                        ' Appended slabs other than the first and the last get no links to
                        ' existing slabs here.
                        For Each iSelect In FEslabConnectedIndexes(lastitem, 0, StartItem - 1)
                            Items(lastitem).addSlabToSlabConnection(Items(iSelect).tag, 2, 9 * 10 ^ 7, 9 * 10 ^ 7, 9 * 10 ^ 7, lim, lim, lim)
                        Next
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' Matches corners by x and y rounded to 6 decimals, ignoring z. Every matching corner pair
        ''' is counted, so the result is True only for exactly 2 matches. For example, slabs sharing
        ''' one edge give 2, while identical triangles give 3 and return False.
        ''' </summary>
        Public Function FEslabsShareTwoNodes(ByRef o1 As FEslab3D, ByRef o2 As FEslab3D) As Boolean
            Dim returnvalue As Boolean = False

            Dim nc As Integer = 0
            Dim rnd As Integer = 6
            For i = 0 To o1.xp.GetUpperBound(0)
                For j = 0 To o2.xp.GetUpperBound(0)
                    If Math.Round(o1.xp(i), rnd) = Math.Round(o2.xp(j), rnd) Then
                        If Math.Round(o1.yp(i), rnd) = Math.Round(o2.yp(j), rnd) Then
                            'all good
                            nc += 1
                        End If
                    End If
                Next
            Next
            If nc = 2 Then
                Return True
            Else
                Return False
            End If

        End Function
        ''' <summary>
        ''' Scans i1 to i2 inclusive and skips iSL1 itself, so a slab is never listed as its own
        ''' neighbour.
        ''' </summary>
        Public Function FEslabConnectedIndexes(ByRef iSL1 As Integer, ByRef i1 As Integer, ByRef i2 As Integer) As List(Of Integer)
            Dim returnList As New List(Of Integer)
            For iSL2 = i1 To i2
                If iSL1 <> iSL2 Then
                    If FEslabsShareTwoNodes(Items(iSL1), Items(iSL2)) Then
                        returnList.Add(iSL2)
                    End If
                End If
            Next
            Return returnList
        End Function
        ''' <summary>
        ''' Pairs slabs by index, linking Items(i) to r.Items(i), so r needs at least as many items
        ''' as this collection. The trailing values use 1000 instead of the ring links' value.
        ''' </summary>
        Public Sub AddConnectionsToNextRing(ByRef r As FESlabCollection)
            Dim lim As Double = 1000
            For i = 0 To Items.Count - 1
                Items(i).addSlabToSlabConnection(r.Items(i).tag, 2, 9 * 10 ^ 7, 9 * 10 ^ 7, 9 * 10 ^ 7, lim, lim, lim)
            Next
        End Sub

    End Class

End Class
End Namespace
