' Builds the free-DOF matrices, forces and inputs for a staged finite element solver. Element
' damping blocks are assembled into a sparse damping matrix. That matrix and a mass matrix are
' then combined with the Newmark constants betaN and gammaN into a dynamic force and an
' effective-stiffness product. Time-scaled point loads are gathered for the current stage. A
' strength reduction loop raises a factor of safety until stageSolver fails, and nodes,
' constraints and materials are read from whitespace-separated text files. Every DOF lookup goes
' through MappingScheme, MappingSchemeInv and SlavingMap, so those, NfreeDofs and currentStage
' must already be set.
Imports System.IO
Imports System.Math

Partial Public Class FemSolver

    ''' <summary>
    ''' Each free DOF keeps an unsorted row of (column, value) pairs. The rows are then sorted by
    ''' column, duplicates are merged, and the result is returned as coordinate triplets in a
    ''' sparseMatrix of order NfreeDofs.
    ''' </summary>
    Function calculateDampingMatrix() As Object
        Dim locdofs As List(Of Integer)()
        Dim locDamp As List(Of Double)()
        ReDim locdofs(NfreeDofs - 1)
        ReDim locDamp(NfreeDofs - 1)

        For k = 0 To locdofs.Length - 1
            locdofs(k) = New List(Of Integer)
            locDamp(k) = New List(Of Double)
        Next

        ' Only elements with isElementOn contribute, so switching an element off removes its
        ' damping without rebuilding the DOF numbering.
        For iel = 0 To elements.Count - 1
            If elements(iel).isElementOn Then
                Dim NumDofpn = elements(iel).NumDofs, NumNodes = elements(iel).NumNodes
                Dim NumDofPE = NumDofpn * NumNodes

                Dim tmpMapping(NumDofPE - 1) As Integer

                For lnod = 0 To elements(iel).NumNodes - 1
                    ' Node ids and initialDof are 1-based, hence both "- 1" offsets; the local DOF
                    ' order is node-major (NumDofpn * lnod + ndofe).
                    Dim dofinode As Integer = Nodes(elements(iel).nodesId(lnod) - 1).initialDof - 1

                    For ndofe = 0 To NumDofpn - 1
                        tmpMapping(NumDofpn * lnod + ndofe) = MappingScheme(dofinode + ndofe)
                    Next
                Next

                ' A slaved DOF is redirected to its master's mapped index, so shared DOFs
                ' accumulate into one row and column.
                For k1 = 0 To NumDofPE - 1
                    If SlavingMap(MappingSchemeInv(tmpMapping(k1))) <> -1 Then
                        tmpMapping(k1) = MappingScheme(SlavingMap(MappingSchemeInv(tmpMapping(k1))))
                    End If
                Next

                For k1 = 0 To NumDofPE - 1
                    ' Mapped indices at or above NfreeDofs are restrained DOFs and are dropped
                    ' from both rows and columns; exact zeros are also skipped to keep the rows
                    ' short.
                    If tmpMapping(k1) < NfreeDofs Then
                        For k2 = 0 To NumDofPE - 1
                            If tmpMapping(k2) < NfreeDofs Then
                                Dim TerrDp As Double = elements(iel).getDampingMatrix(k1, k2)
                                If TerrDp <> 0 Then
                                    locdofs(tmpMapping(k1)).Add(tmpMapping(k2))
                                    locDamp(tmpMapping(k1)).Add(TerrDp)
                                End If
                            End If
                        Next
                    End If
                Next
            End If
        Next

        ' Nvals counts all raw entries including duplicates, so the triplet arrays are sized for
        ' the worst case and trimmed later.
        Dim Nvals As Integer = 0
        For k1 = 1 To NfreeDofs
            Nvals += locdofs(k1 - 1).Count
        Next
        Dim iDp(Nvals - 1) As Integer, JDp(Nvals - 1) As Integer, ValDp(Nvals - 1) As Double

        Dim indextocypher As Integer, ValTosort As Double

        ' Insertion sort per row, moving the value together with its column. Stopping on "<="
        ' keeps equal columns in arrival order; the merge below only needs them adjacent.
        For k1 = 0 To NfreeDofs - 1
            For n1 = 1 To locdofs(k1).Count - 1
                indextocypher = locdofs(k1)(n1)
                ValTosort = locDamp(k1)(n1)
                Dim l = n1 - 1
                Do While l >= 0
                    If locdofs(k1)(l) <= indextocypher Then Exit Do
                    locdofs(k1)(l + 1) = locdofs(k1)(l)
                    locDamp(k1)(l + 1) = locDamp(k1)(l)
                    l = l - 1
                Loop
                locdofs(k1)(l + 1) = indextocypher
                locDamp(k1)(l + 1) = ValTosort
            Next
        Next

        ' Adjacent equal columns are summed into one entry. Example: row 3 with columns [5,2,5]
        ' and values [1,4,2] sorts to [2,5,5] and yields (3,2,4) and (3,5,3).
        Dim nValsres As Integer = -1
        For k1 = 0 To NfreeDofs - 1
            If locdofs(k1).Count > 0 Then
                nValsres += 1
                iDp(nValsres) = k1
                JDp(nValsres) = locdofs(k1)(0)
                ValDp(nValsres) = locDamp(k1)(0)

                For n1 = 1 To locdofs(k1).Count - 1
                    If locdofs(k1)(n1) = locdofs(k1)(n1 - 1) Then
                        ValDp(nValsres) += locDamp(k1)(n1)
                    Else
                        nValsres += 1
                        iDp(nValsres) = k1
                        JDp(nValsres) = locdofs(k1)(n1)
                        ValDp(nValsres) = locDamp(k1)(n1)
                    End If
                Next
            End If
        Next
        ' nValsres is the last written index, so this trims the arrays to exactly the merged entry
        ' count.
        ReDim Preserve iDp(nValsres)
        ReDim Preserve JDp(nValsres)
        ReDim Preserve ValDp(nValsres)

        Dim DampMatrix = New sparseMatrix(iDp, JDp, ValDp)
        DampMatrix.N = NfreeDofs
        Return DampMatrix
    End Function


    ''' <summary>
    ''' Fdyn starts as a copy of loadvector, and the mass and damping products are accumulated onto
    ''' it. k runs over mapped free-DOF numbering, while uo and ao are read at MappingSchemeInv(k),
    ''' in original DOF numbering.
    ''' </summary>
    Sub calculateDynamicForce(ByRef Fdyn() As Double, ByRef loadvector() As Double, ByRef dt As Double, ByRef MassM As sparseMatrix, ByRef DampC As sparseMatrix, ByRef ao() As Double, ByRef uo() As Double, ByRef xo() As Double)
        Dim tmpVect(loadvector.GetUpperBound(0)) As Double
        For k = 0 To loadvector.GetUpperBound(0)
            Fdyn(k) = loadvector(k)
        Next

        For k = 0 To loadvector.GetUpperBound(0)
            ' Mass term (dt*uo + (1/2-betaN)*dt^2*ao)/(betaN*dt^2). Example with betaN=0.25,
            ' dt=0.1, uo=1, ao=2: (0.1+0.005)/0.0025 = 42.
            tmpVect(k) = (dt * uo(MappingSchemeInv(k)) + (1 / 2 - betaN) * dt ^ 2 * ao(MappingSchemeInv(k))) / betaN / dt ^ 2
        Next
        MassM.multiplyLandAdd(tmpVect, Fdyn)

        For k = 0 To loadvector.GetUpperBound(0)
            ' Damping term. With the same numbers and gammaN=0.5: -1 - 0.5*0.1*2 +
            ' 0.5/0.25/0.1*0.105 = -1.1 + 2.1 = 1.0.
            tmpVect(k) = -uo(MappingSchemeInv(k)) - (1 - gammaN) * dt * ao(MappingSchemeInv(k)) + gammaN / betaN / dt * (dt * uo(MappingSchemeInv(k)) + (1 / 2 - betaN) * dt ^ 2 * ao(MappingSchemeInv(k)))
        Next

        DampC.multiplyLandAdd(tmpVect, Fdyn)
    End Sub

    ''' <summary>
    ''' Adds the inertial and damping parts of the effective dynamic stiffness applied to dx onto
    ''' Fint, so Fint must already hold the static internal force. Example with betaN=0.25,
    ''' gammaN=0.5, dt=0.1: the mass factor is 1/(0.25*0.01)=400 and the damping factor is
    ''' 0.5/(0.25*0.1)=20.
    ''' </summary>
    Sub calculateKdyn_times_dx(ByRef Fint() As Double, ByRef dx() As Double, ByRef dt As Double, ByRef MassM As sparseMatrix, ByRef DampC As sparseMatrix)
        Dim tmpVect(Fint.GetUpperBound(0)) As Double

        For k = 0 To Fint.GetUpperBound(0)
            tmpVect(k) = dx(MappingSchemeInv(k)) / betaN / dt ^ 2
        Next
        MassM.multiplyLandAdd(tmpVect, Fint)

        For k = 0 To Fint.GetUpperBound(0)
            tmpVect(k) = dx(MappingSchemeInv(k)) * gammaN / betaN / dt
        Next
        DampC.multiplyLandAdd(tmpVect, Fint)
    End Sub

    ''' <summary>
    ''' Adds onto loadvector rather than overwriting it, so the caller supplies a zeroed or
    ''' pre-filled vector. Each load's components S are scaled by its time history evaluated at ts.
    ''' </summary>
    Sub calculateLoadVectorDynamic(ByRef loadvector() As Double, ByRef ts As Double)
        Dim ndof As Integer
        For load = 0 To FemStages(currentStage).dynamicPointLoads.Count - 1
            Dim factor As Double = TimeHistories(FemStages(currentStage).dynamicPointLoads(load).TimeHistId).getV(ts)
            For ndN = 0 To FemStages(currentStage).dynamicPointLoads(load).S.Count - 1
                ' Component ndN goes to the ndN-th DOF of the load's node, so S must not list more
                ' components than the node has DOFs.
                ndof = MappingScheme(Nodes(FemStages(currentStage).dynamicPointLoads(load).nodeId - 1).initialDof - 1 + ndN)
                If SlavingMap(MappingSchemeInv(ndof)) <> -1 Then
                    ndof = MappingScheme(SlavingMap(MappingSchemeInv(ndof)))
                End If
                ' Loads that land on restrained DOFs (mapped index NfreeDofs or higher) are
                ' discarded.
                If ndof <= NfreeDofs - 1 Then loadvector(ndof) += FemStages(currentStage).dynamicPointLoads(load).S(ndN) * factor
            Next
        Next
    End Sub

    ''' <summary>
    ''' FailedToconverge must be False on entry, or the loop is skipped and FS stays 1.0. The static
    ''' load vector is built once and reused for every trial factor.
    ''' </summary>
    Sub SolveStrengthReductionProblem(ByRef loadpatternid As Integer, ByRef FailedToconverge As Boolean)
        ConsoleWrite("Stage:  " & currentStage - 1 & " Strength Reduction Analysis ...")

        Dim reducedBodyLoad(NfreeDofs - 1) As Double
        Dim statesolutionVector(NDofs - 1) As Double
        Dim loadpattern As Integer
        ' loadpattern is never assigned, so calculateLoadVectorStatic always receives 0 here.
        Me.calculateLoadVectorStatic(reducedBodyLoad, loadpattern)

        Dim FS As Double = 1.0
        Dim time As Double = 0
        ' FS grows by 0.05 per trial, starting at 1.05, until stageSolver reports non-convergence.
        ' statesolutionVector therefore holds the state from the failing trial when it is written
        ' out.
        Do While (Not FailedToconverge)
            FS += 0.05
            changeMaterialsStrength(FS)
            stageSolver(statesolutionVector, reducedBodyLoad, FailedToconverge, 0.05, time)
            If FailedToconverge = False Then ConsoleWrite("converged on FS:  " & FS & "...")
        Loop
        OutPutDisp(statesolutionVector, currentStage)
        ' The reported factor is the last converged FS plus the fraction time of the failed step.
        ' Example: failure at FS=1.40 with time=0.6 gives 1.35 + 0.03 = 1.38.
        OutPutFs(FS - 0.05 + time * 0.05, currentStage)
        ConsoleWrite("final value of Factor of Safety FS:  " & FS - 0.05 + time * 0.05)
        ' Reset so the caller does not treat reaching the failure point as a failed analysis.
        FailedToconverge = False
    End Sub

    ''' <summary>
    ''' The factor is passed both to every material and to every element, since elements may carry
    ''' their own material state that needs the same reduction.
    ''' </summary>
    Sub changeMaterialsStrength(ByRef FS As Double)
        For k As Integer = 0 To materials.Count - 1
            'call the function
            materials(k).changeMaterialsStrength(FS)
        Next
        For k As Integer = 0 To elements.Count - 1
            elements(k).changeMaterialsStrength(FS)
        Next
    End Sub

    Sub input2DNodesAndConstraints(ByVal urlnodes As String, ByVal urlConstraints As String)
        Dim FilePath = urlnodes
        Dim reader As StreamReader = New StreamReader(FilePath)
        Try

        Dim idn As Integer
        ' The node file takes four tokens (id, x, y, integer) or five (id, x, y, extra value,
        ' integer); any other token count goes to the five-token constructor.
        While Not reader.EndOfStream
            idn += 1
            Dim line = reader.ReadLine()
            Dim values() As String = line.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            If values.GetUpperBound(0) = 3 Then
                Dim nd As New node2d(CInt(values(0)), CDbl(values(1)), CDbl(values(2)), CInt(values(3)))
                addNode(nd)
            Else
                Dim nd As New node2d(CInt(values(0)), CDbl(values(1)), CDbl(values(2)), CDbl(values(3)), CInt(values(4)))
                addNode(nd)
            End If
        End While
        Finally
        ' The Finally blocks close each reader even when a CInt or CDbl conversion throws on a bad
        ' line.
        reader.Dispose()
        End Try

        FilePath = urlConstraints
        reader = New StreamReader(FilePath)
        Try

        ' The constraint file takes a node id followed by 2, 3, 4 or 6 flags parsed with CBool.
        ' Lines with any other token count are ignored without a warning.
        While Not reader.EndOfStream
            Dim line As String = reader.ReadLine()
            Dim values() As String = line.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            If UBound(values) = 3 Then
                Dim id = CInt(values(0))
                Dim dofsr = {CBool(values(1)), CBool(values(2)), CBool(values(3))}
                AddnodeRestrains2D(id, dofsr)
            ElseIf UBound(values) = 2 Then
                Dim id = CInt(values(0))
                Dim dofsr = {CBool(values(1)), CBool(values(2))}
                AddnodeRestrains2D(id, dofsr)
            ElseIf UBound(values) = 6 Then
                Dim id = CInt(values(0))
                Dim dofsr = {CBool(values(1)), CBool(values(2)), CBool(values(3)), CBool(values(4)), CBool(values(5)), CBool(values(6))}
                AddnodeRestrains2D(id, dofsr)
            ElseIf UBound(values) = 4 Then
                Dim id = CInt(values(0))
                Dim dofsr = {CBool(values(1)), CBool(values(2)), CBool(values(3)), CBool(values(4))}
                AddnodeRestrains2D(id, dofsr)
            End If
        End While
        Finally
        reader.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The first token selects the material type, and the remaining tokens are positional and
    ''' passed straight to the constructors. Friction-type angles are given in degrees and converted
    ''' to radians here.
    ''' </summary>
    Sub inputMaterials(ByVal urlMaterials As String)
        Dim FilePath = urlMaterials
        Dim reader As StreamReader = New StreamReader(FilePath)
        Try
        While Not reader.EndOfStream
            Dim line As String = reader.ReadLine()
            Dim values() As String = line.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            ' Empty and single-token lines are skipped.
            If values.GetUpperBound(0) <= 0 Then Continue While
            If values(0) = "ElasticOpt" Then
                ' For each tag, the word "undrained" at a fixed position enables the value right
                ' after it. Otherwise 0 is passed in its place, so drained lines may omit that
                ' trailing value.
                If values(4) = "undrained" Then
                    materials.Add(New elasticOpt(values(1), values(2), values(3), values(5)))
                Else
                    materials.Add(New elasticOpt(values(1), values(2), values(3), 0))
                End If
            ElseIf values(0) = "VonMisesOpt" Then
                If values(5) = "undrained" Then
                    materials.Add(New VonMisesOpt(values(1), values(2), values(3), values(4), values(6)))
                Else
                    materials.Add(New VonMisesOpt(values(1), values(2), values(3), values(4), 0))
                End If

            ElseIf values(0) = "DruckerPragerOpt" Then
                If values(7) = "undrained" Then
                    materials.Add(New DruckerPragerOpt(values(1), values(2), values(3), values(4), PI * CDbl(values(5)) / 180, PI * CDbl(values(6)) / 180, values(8), values(9), False))
                Else
                    materials.Add(New DruckerPragerOpt(values(1), values(2), values(3), values(4), PI * CDbl(values(5)) / 180, PI * CDbl(values(6)) / 180, 0, 0))
                End If
            ElseIf values(0) = "MohrCoulombOpt" Then
                If values(7) = "undrained" Then
                    materials.Add(New MohrCoulombOpt(values(1), values(2), values(3), values(4), PI * CDbl(values(5)) / 180, PI * CDbl(values(6)) / 180, values(8)))
                Else
                    materials.Add(New MohrCoulombOpt(values(1), values(2), values(3), values(4), PI * CDbl(values(5)) / 180, PI * CDbl(values(6)) / 180, 0))
                End If
            ElseIf values(0) = "HardeningOpt" Then
                If values(11) = "undrained" Then
                    materials.Add(New hardeningOpt(values(1), values(2), values(3), values(4), values(5), values(6), values(7), PI * CDbl(values(8)) / 180, PI * CDbl(values(9)) / 180, values(10), values(12)))
                Else
                    materials.Add(New hardeningOpt(values(1), values(2), values(3), values(4), values(5), values(6), values(7), PI * CDbl(values(8)) / 180, PI * CDbl(values(9)) / 180, values(10), 0))
                End If
            ElseIf values(0) = "HardeningDpOpt" Then
                If values(11) = "undrained" Then
                    materials.Add(New DruckerPragerHardening(values(1), values(2), values(3), values(4), values(5), values(6), values(7), PI * CDbl(values(8)) / 180, PI * CDbl(values(9)) / 180, values(10), values(12)))
                Else
                    materials.Add(New DruckerPragerHardening(values(1), values(2), values(3), values(4), values(5), values(6), values(7), PI * CDbl(values(8)) / 180, PI * CDbl(values(9)) / 180, values(10), 0))
                End If
            ElseIf values(0) = "HardeningSmoothOpt" Then
                If values(12) = "undrained" Then
                    materials.Add(New SmoothSoilHardening(values(1), values(2), values(3), values(4), values(5), values(6), values(7), values(8), PI * CDbl(values(9)) / 180, PI * CDbl(values(10)) / 180, values(11), values(13), 0, False))
                Else
                    materials.Add(New SmoothSoilHardening(values(1), values(2), values(3), values(4), values(5), values(6), values(7), values(8), PI * CDbl(values(9)) / 180, PI * CDbl(values(10)) / 180, values(11), 0, 0, False))
                End If
            ElseIf values(0) = "MohrCoulombSmoothOpt" Then
                If values(12) = "undrained" Then
                    materials.Add(New SmoothSoilHardening(values(1), values(2), values(3), values(4), values(5), values(6), values(7), values(8), PI * CDbl(values(9)) / 180, PI * CDbl(values(10)) / 180, values(11), values(13), 0, True))
                Else
                    materials.Add(New SmoothSoilHardening(values(1), values(2), values(3), values(4), values(5), values(6), values(7), values(8), PI * CDbl(values(9)) / 180, PI * CDbl(values(10)) / 180, values(11), 0, 0, True))
                End If
            ElseIf values(0) = "HardeningMatsuokaOpt" Then
                If values(12) = "undrained" Then
                    materials.Add(New SmoothSoilHardening(values(1), values(2), values(3), values(4), values(5), values(6), values(7), values(8), PI * CDbl(values(9)) / 180, PI * CDbl(values(10)) / 180, values(11), values(13), 1, False))
                Else
                    materials.Add(New SmoothSoilHardening(values(1), values(2), values(3), values(4), values(5), values(6), values(7), values(8), PI * CDbl(values(9)) / 180, PI * CDbl(values(10)) / 180, values(11), 0, 1, False))
                End If
            ElseIf values(0) = "HardeningSmallOpt" Then
                If values(13) = "undrained" Then
                    materials.Add(New SmoothsmallSoilHardening(values(1), values(2), values(2), values(3), values(4), values(5), values(6), values(7), values(8), values(9), PI * CDbl(values(10)) / 180, PI * CDbl(values(11)) / 180, values(12), values(14), 0, False))
                Else
                    materials.Add(New SmoothsmallSoilHardening(values(1), values(2), values(2), values(3), values(4), values(5), values(6), values(7), values(8), values(9), PI * CDbl(values(10)) / 180, PI * CDbl(values(11)) / 180, values(12), 0, 0, False))
                End If
            ElseIf values(0) = "ExponentialOpt" Then
                If values(10) = "undrained" Then
                    materials.Add(New ExponentialOpt(values(1), values(2), values(3), values(4), values(5), values(6), values(7), PI * CDbl(values(8)) / 180, PI * CDbl(values(9)) / 180, values(11)))
                Else
                    materials.Add(New ExponentialOpt(values(1), values(2), values(3), values(4), values(5), values(6), values(7), PI * CDbl(values(8)) / 180, PI * CDbl(values(9)) / 180, 0))
                End If
            ElseIf values(0) = "HoekBrown" Then
                If values(9) = "undrained" Then
                    materials.Add(New HoekBrown(values(1), values(2), values(3), values(4), values(5), values(6), values(7), PI * CDbl(values(8)) / 180, values(10)))
                Else
                    materials.Add(New HoekBrown(values(1), values(2), values(3), values(4), values(5), values(6), values(7), PI * CDbl(values(8)) / 180, 0))
                End If
            ElseIf values(0) = "DafaliasMazari" Then
                If values(15) = "undrained" Then
                    materials.Add(New DM04Opt(values(1), values(2), values(3), values(4), values(5), values(6), values(7), values(8), values(9), values(10), values(11), values(12), values(13), values(14), values(16)))
                Else
                    materials.Add(New DM04Opt(values(1), values(2), values(3), values(4), values(5), values(6), values(7), values(8), values(9), values(10), values(11), values(12), values(13), values(14), 0))
                End If
            ElseIf values(0) = "//*//" Then
            Else
                ' Unknown tags are only warned about, so material indices referenced elsewhere
                ' shift if a line is mistyped.
                ConsoleWarning("Unknown Material tag.Material entry Ignored..")
            End If
        End While
        Finally
        reader.Dispose()
        End Try
    End Sub
End Class
